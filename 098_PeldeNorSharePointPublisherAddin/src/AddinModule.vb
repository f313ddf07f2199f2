Imports PeldeNor.SharePointPublisherHelper
Imports Microsoft.Office.Interop

''' <summary>
''' ProgId and Guid give the class its COM identity, which the registration functions below record
''' for Outlook; changing either turns the add-in into a different COM class from the one already
''' registered.
''' </summary>
<System.Runtime.InteropServices.ProgId("SharePointPublisherAddin.AddinModule")> _
<System.Runtime.InteropServices.Guid("E98F8043-5A0C-4909-829B-601D4998C288")> _
Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "ADD-IN EXPRESS TO ADD AUTOMATIC PUBLISHING"
    ''' <summary>
    ''' Explorer tab; its PropertyChanging handler re-runs FolderSwitch when its visibility is
    ''' re-evaluated, and FolderSwitch, HideAll, ShowMultipleItemsMode and ShowFields invalidate it
    ''' after changing buttons.
    ''' </summary>
    Friend WithEvents TPOSExplorerMail As AddinExpress.MSO.ADXRibbonTab
    ''' <summary>
    ''' Inspector tab, made visible for every new inspector; NewInspector and ShowFieldsInspector
    ''' invalidate it after changing the inspector buttons.
    ''' </summary>
    Friend WithEvents TPOSInspector As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents TPOSExplorerMailGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents dnAdminSettingsM As AddinExpress.MSO.ADXRibbonMenu
    ''' <summary>
    ''' The four per-item explorer buttons (Update, Delete, Untag, Open) get their captions,
    ''' tooltips and visibility from ShowFields and are hidden together by HideAll and
    ''' ShowMultipleItemsMode.
    ''' </summary>
    Friend WithEvents cmdUpdateM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdDeleteM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagM As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Dynamic menu: its items are not declared here but built by ListAllSPSitesInDropDownRibbon
    ''' whenever its OnCreate fires; FolderSwitch shows it only when the current folder has
    ''' configured lists.
    ''' </summary>
    Friend WithEvents dnPublishToM As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents sepMail1 As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents cmdSyncSettingsM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnAdvancedM As AddinExpress.MSO.ADXRibbonMenu
    ''' <summary>
    ''' Dynamic menu whose view buttons ListAllViewsInDropDownRibbon rebuilds on each OnCreate,
    ''' ticking the view recorded in SelectedViewID.
    ''' </summary>
    Friend WithEvents dnViewsM As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents dnHelpPopupM As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdAdminSettingsDataSourceM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminConfigureListsForFolderM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminConfigureCommonListsM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminConfigureSettingsM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdTeamSettingsDataSourceM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdPersonalSettingsM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAutomationM As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Dynamic menu filled by ListAllSPSitesInDropDownRibbon_Folder; its buttons carry a folder
    ''' marker in their SuperTip so the publish routine can tell a whole-folder publish from an item
    ''' publish.
    ''' </summary>
    Friend WithEvents dnPublishToFolderM As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdHelpTopicsM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdRegisterM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVideoTourM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdProductPageM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAboutM As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Source of the Outlook events handled below: explorer folder switch, explorer selection
    ''' change, new inspector and quit.
    ''' </summary>
    Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
    Friend WithEvents TPOSInspectorGroup As AddinExpress.MSO.ADXRibbonGroup
    ''' <summary>
    ''' The inspector's per-item buttons mirror the explorer ones but are driven by
    ''' ShowFieldsInspector from the item open in the inspector, not from the explorer selection.
    ''' </summary>
    Friend WithEvents cmdUpdateI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdDeleteI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagI As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Inspector Publish To menu; the explorer menu's builder also builds it, with the inspector
    ''' flag, and ShowFieldsInspector shows it only when the open item has configured lists.
    ''' </summary>
    Friend WithEvents dnPublishToI As AddinExpress.MSO.ADXRibbonMenu
    ''' <summary>
    ''' Gate for the explorer handlers: ExplorerFolderSwitch does nothing while it is False, and
    ''' OnRibbonBeforeCreate runs its setup only while it is False. AddinInitialize sets it at once
    ''' for version codes below 14; otherwise the first OnRibbonBeforeCreate sets it.
    ''' </summary>
    Dim blnRibbonLoaded As Boolean = False
    ''' <summary>
    ''' Last selection seen by Explorer_Item_Selection_Change, kept so its EntryID can be compared
    ''' with the next selection; InvalidateRibbon clears it to force a full refresh.
    ''' </summary>
    Dim objSelectedItem As Object = Nothing
    Friend WithEvents cmdOpenInSharePointM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenInSharePointI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdHelpI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdCheckUpdateM As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Holds the two large menu images: index 0 ("publish") for both Publish To menus and index 1
    ''' ("publish_folder") for Publish Folder To.
    ''' </summary>
    Friend WithEvents il32 As System.Windows.Forms.ImageList
    Friend WithEvents cmdKBSiteM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSupportSubscriptionM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdResetPassword As AddinExpress.MSO.ADXRibbonButton
#End Region

    ''' <summary>
    ''' Owns the designer controls and also the separators and list buttons created at run time by
    ''' the menu builders, which pass it to their constructors.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the component model
    ' It can be modified using the component model Add-in Designer.
    ' Do not modify it using the code editor.

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
        Me.TPOSExplorerMail = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.TPOSExplorerMailGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.dnAdminSettingsM = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAdminSettingsDataSourceM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureListsForFolderM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureCommonListsM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureSettingsM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnAdvancedM = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdTeamSettingsDataSourceM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPersonalSettingsM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAutomationM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdResetPassword = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSyncSettingsM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.sepMail1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.cmdUpdateM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdDeleteM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenInSharePointM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPublishToM = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.il32 = New System.Windows.Forms.ImageList(Me.components)
        Me.dnPublishToFolderM = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnViewsM = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnHelpPopupM = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdHelpTopicsM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRegisterM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTourM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdProductPageM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCheckUpdateM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdKBSiteM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSupportSubscriptionM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.TPOSInspector = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.TPOSInspectorGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.cmdUpdateI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdDeleteI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenInSharePointI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPublishToI = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdHelpI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
        '
        'TPOSExplorerMail
        '
        Me.TPOSExplorerMail.Caption = "PeldeNor SharePoint Publisher"
        Me.TPOSExplorerMail.Controls.Add(Me.TPOSExplorerMailGroup)
        Me.TPOSExplorerMail.Id = "adxRibbonTab_754d9b9503ea44989c08d6e1ed7e556a"
        Me.TPOSExplorerMail.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'TPOSExplorerMailGroup
        '
        Me.TPOSExplorerMailGroup.Caption = "PeldeNor SharePoint Publisher"
        Me.TPOSExplorerMailGroup.Controls.Add(Me.dnAdminSettingsM)
        Me.TPOSExplorerMailGroup.Controls.Add(Me.dnAdvancedM)
        Me.TPOSExplorerMailGroup.Controls.Add(Me.cmdSyncSettingsM)
        Me.TPOSExplorerMailGroup.Controls.Add(Me.sepMail1)
        Me.TPOSExplorerMailGroup.Controls.Add(Me.cmdUpdateM)
        Me.TPOSExplorerMailGroup.Controls.Add(Me.cmdDeleteM)
        Me.TPOSExplorerMailGroup.Controls.Add(Me.cmdUntagM)
        Me.TPOSExplorerMailGroup.Controls.Add(Me.cmdOpenInSharePointM)
        Me.TPOSExplorerMailGroup.Controls.Add(Me.dnPublishToM)
        Me.TPOSExplorerMailGroup.Controls.Add(Me.dnPublishToFolderM)
        Me.TPOSExplorerMailGroup.Controls.Add(Me.dnViewsM)
        Me.TPOSExplorerMailGroup.Controls.Add(Me.dnHelpPopupM)
        Me.TPOSExplorerMailGroup.Id = "adxRibbonGroup_1099521587924ebb87a161af4e870f44"
        Me.TPOSExplorerMailGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TPOSExplorerMailGroup.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsM
        '
        Me.dnAdminSettingsM.Caption = "Team Settings..."
        Me.dnAdminSettingsM.Controls.Add(Me.cmdAdminSettingsDataSourceM)
        Me.dnAdminSettingsM.Controls.Add(Me.cmdAdminConfigureListsForFolderM)
        Me.dnAdminSettingsM.Controls.Add(Me.cmdAdminConfigureCommonListsM)
        Me.dnAdminSettingsM.Controls.Add(Me.cmdAdminConfigureSettingsM)
        Me.dnAdminSettingsM.Id = "adxRibbonMenu_feb1c6a9a46648afad6c24d3c3730aa1"
        Me.dnAdminSettingsM.ImageMso = "SiteCollectionAdmins"
        Me.dnAdminSettingsM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnAdminSettingsM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.dnAdminSettingsM.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'cmdAdminSettingsDataSourceM
        '
        Me.cmdAdminSettingsDataSourceM.Caption = "Configure Team Settings Data Source..."
        Me.cmdAdminSettingsDataSourceM.Id = "adxRibbonButton_34bf7e7a73ef4b5faa4c3bfb97946747"
        Me.cmdAdminSettingsDataSourceM.ImageMso = "DataAutomaticallyLink"
        Me.cmdAdminSettingsDataSourceM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminSettingsDataSourceM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureListsForFolderM
        '
        Me.cmdAdminConfigureListsForFolderM.Caption = "Configure SharePoint Lists for this folder"
        Me.cmdAdminConfigureListsForFolderM.Id = "adxRibbonButton_62aacadc28874ab49d79dcc07710ea25"
        Me.cmdAdminConfigureListsForFolderM.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureListsForFolderM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureListsForFolderM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureCommonListsM
        '
        Me.cmdAdminConfigureCommonListsM.Caption = "Configure Common SharePoint Lists"
        Me.cmdAdminConfigureCommonListsM.Id = "adxRibbonButton_85091d430721450d9368f0517d20acef"
        Me.cmdAdminConfigureCommonListsM.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureCommonListsM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureCommonListsM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureSettingsM
        '
        Me.cmdAdminConfigureSettingsM.Caption = "Advanced Team Options..."
        Me.cmdAdminConfigureSettingsM.Id = "adxRibbonButton_eae7137acbff430e8d9367984edf1618"
        Me.cmdAdminConfigureSettingsM.ImageMso = "ComAddInsDialog"
        Me.cmdAdminConfigureSettingsM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettingsM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdvancedM
        '
        Me.dnAdvancedM.Caption = "My Options..."
        Me.dnAdvancedM.Controls.Add(Me.cmdTeamSettingsDataSourceM)
        Me.dnAdvancedM.Controls.Add(Me.cmdPersonalSettingsM)
        Me.dnAdvancedM.Controls.Add(Me.cmdAutomationM)
        Me.dnAdvancedM.Controls.Add(Me.cmdResetPassword)
        Me.dnAdvancedM.Id = "adxRibbonMenu_bbb24168d4e94634aa2a3186ec5638d5"
        Me.dnAdvancedM.ImageMso = "ToolboxGallery"
        Me.dnAdvancedM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnAdvancedM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.dnAdvancedM.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'cmdTeamSettingsDataSourceM
        '
        Me.cmdTeamSettingsDataSourceM.Caption = "Set Team Settings Data Source..."
        Me.cmdTeamSettingsDataSourceM.Id = "adxRibbonButton_1293b57719a549d79b28d66d6e82a249"
        Me.cmdTeamSettingsDataSourceM.ImageMso = "ComAddInsDialog"
        Me.cmdTeamSettingsDataSourceM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTeamSettingsDataSourceM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPersonalSettingsM
        '
        Me.cmdPersonalSettingsM.Caption = "My Personal Settings..."
        Me.cmdPersonalSettingsM.Id = "adxRibbonButton_940a183fd5ef4215af546dcb26b7b93e"
        Me.cmdPersonalSettingsM.ImageMso = "ComAddInsDialog"
        Me.cmdPersonalSettingsM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPersonalSettingsM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAutomationM
        '
        Me.cmdAutomationM.Caption = "Automatic Publishing..."
        Me.cmdAutomationM.Id = "adxRibbonButton_8abd6b9252824a5e8b5ab307ab448931"
        Me.cmdAutomationM.ImageMso = "AdministrationHome"
        Me.cmdAutomationM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAutomationM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdResetPassword
        '
        Me.cmdResetPassword.Caption = "Clear SharePoint Credential Cache"
        Me.cmdResetPassword.Id = "adqZhavkdJmdrng_x9568h6y8p3z25298p3i72757a7882f8"
        Me.cmdResetPassword.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdResetPassword.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSyncSettingsM
        '
        Me.cmdSyncSettingsM.Caption = "Sync Settings..."
        Me.cmdSyncSettingsM.Id = "adxRibbonButton_90c595912897448795cb714c91c27e15"
        Me.cmdSyncSettingsM.ImageMso = "Synchronize"
        Me.cmdSyncSettingsM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncSettingsM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdSyncSettingsM.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'sepMail1
        '
        Me.sepMail1.Id = "adxRibbonSeparator_7d0cc61edd6844d2ad8581b87ff73ad8"
        Me.sepMail1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUpdateM
        '
        Me.cmdUpdateM.Caption = "Update"
        Me.cmdUpdateM.Id = "adxRibbonButton_551559c19ce24bb59f6cb90dd1d22ac6"
        Me.cmdUpdateM.ImageMso = "ReviewAcceptChange"
        Me.cmdUpdateM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdUpdateM.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'cmdDeleteM
        '
        Me.cmdDeleteM.Caption = "Delete"
        Me.cmdDeleteM.Id = "adxRibbonButton_2f2f6fcbb9ca4ec1843cc2560a99e3cb"
        Me.cmdDeleteM.ImageMso = "ReviewRejectChange"
        Me.cmdDeleteM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDeleteM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdDeleteM.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'cmdUntagM
        '
        Me.cmdUntagM.Caption = "Untag"
        Me.cmdUntagM.Id = "adxRibbonButton_af410013205848bfba94ce6c3e37c164"
        Me.cmdUntagM.ImageMso = "PageNumbersRemove"
        Me.cmdUntagM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdUntagM.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'cmdOpenInSharePointM
        '
        Me.cmdOpenInSharePointM.Caption = "Open"
        Me.cmdOpenInSharePointM.Id = "adxRibbonButton_66102a75d67e4a42b9dd04bd68490799"
        Me.cmdOpenInSharePointM.ImageMso = "WebPagePreview"
        Me.cmdOpenInSharePointM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenInSharePointM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdOpenInSharePointM.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'dnPublishToM
        '
        Me.dnPublishToM.Caption = "Publish To..."
        Me.dnPublishToM.Dynamic = True
        Me.dnPublishToM.Id = "adxRibbonMenu_3add8bb8e9824df7b898151ad637dead"
        Me.dnPublishToM.Image = 0
        Me.dnPublishToM.ImageList = Me.il32
        Me.dnPublishToM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToM.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'il32
        '
        Me.il32.ImageStream = CType(resources.GetObject("il32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il32.TransparentColor = System.Drawing.Color.Transparent
        Me.il32.Images.SetKeyName(0, "publish")
        Me.il32.Images.SetKeyName(1, "publish_folder")
        '
        'dnPublishToFolderM
        '
        Me.dnPublishToFolderM.Caption = "Publish Folder To..."
        Me.dnPublishToFolderM.Dynamic = True
        Me.dnPublishToFolderM.Id = "adxRibbonMenu_4f1040d3103b43669bb281247c382803"
        Me.dnPublishToFolderM.Image = 1
        Me.dnPublishToFolderM.ImageList = Me.il32
        Me.dnPublishToFolderM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToFolderM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToFolderM.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'dnViewsM
        '
        Me.dnViewsM.Caption = "Current View"
        Me.dnViewsM.Dynamic = True
        Me.dnViewsM.Id = "adxRibbonMenu_ea22fc7fba844b9280521dda91205025"
        Me.dnViewsM.ImageMso = "WatchWindow"
        Me.dnViewsM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.dnViewsM.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'dnHelpPopupM
        '
        Me.dnHelpPopupM.Caption = "Help"
        Me.dnHelpPopupM.Controls.Add(Me.cmdHelpTopicsM)
        Me.dnHelpPopupM.Controls.Add(Me.cmdRegisterM)
        Me.dnHelpPopupM.Controls.Add(Me.cmdVideoTourM)
        Me.dnHelpPopupM.Controls.Add(Me.cmdProductPageM)
        Me.dnHelpPopupM.Controls.Add(Me.cmdCheckUpdateM)
        Me.dnHelpPopupM.Controls.Add(Me.cmdKBSiteM)
        Me.dnHelpPopupM.Controls.Add(Me.cmdSupportSubscriptionM)
        Me.dnHelpPopupM.Controls.Add(Me.cmdAboutM)
        Me.dnHelpPopupM.Id = "adxRibbonMenu_9d0c98cb36434494beff993b44bfb8df"
        Me.dnHelpPopupM.ImageMso = "Help"
        Me.dnHelpPopupM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnHelpPopupM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.dnHelpPopupM.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'cmdHelpTopicsM
        '
        Me.cmdHelpTopicsM.Caption = "Help Topics"
        Me.cmdHelpTopicsM.Id = "adxRibbonButton_9e975a47369045af97c8415bdbcf4837"
        Me.cmdHelpTopicsM.ImageMso = "Help"
        Me.cmdHelpTopicsM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRegisterM
        '
        Me.cmdRegisterM.Caption = "License Information"
        Me.cmdRegisterM.Id = "adxRibbonButton_425d4f8e03694f489de9079cfda124a4"
        Me.cmdRegisterM.ImageMso = "NeedPassword"
        Me.cmdRegisterM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegisterM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTourM
        '
        Me.cmdVideoTourM.Caption = "Video Tour"
        Me.cmdVideoTourM.Id = "adxRibbonButton_f9246426d21746f6bc5017aaf7f66f22"
        Me.cmdVideoTourM.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTourM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTourM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProductPageM
        '
        Me.cmdProductPageM.Caption = "Home Page"
        Me.cmdProductPageM.Id = "adxRibbonButton_0a60cf06bbec4b6f8df5e01a72ce1f8c"
        Me.cmdProductPageM.ImageMso = "HyperlinkInsert"
        Me.cmdProductPageM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPageM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCheckUpdateM
        '
        Me.cmdCheckUpdateM.Caption = "Check Updates"
        Me.cmdCheckUpdateM.Id = "adxRibbonButton_d57a9dd03b2544f296ff2e1f92df577c"
        Me.cmdCheckUpdateM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdateM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdKBSiteM
        '
        Me.cmdKBSiteM.Caption = "Knowledge Base Site"
        Me.cmdKBSiteM.Id = "adxRibbonButton_151927345c8a44d5b1684fc3f7604ad6"
        Me.cmdKBSiteM.ImageMso = "HyperlinkInsert"
        Me.cmdKBSiteM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBSiteM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSupportSubscriptionM
        '
        Me.cmdSupportSubscriptionM.Caption = "Support Subscription"
        Me.cmdSupportSubscriptionM.Id = "adxRibbonButton_f2d077148da94eb3b931aafcaff5c4b8"
        Me.cmdSupportSubscriptionM.ImageMso = "HyperlinkInsert"
        Me.cmdSupportSubscriptionM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSupportSubscriptionM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutM
        '
        Me.cmdAboutM.Caption = "About"
        Me.cmdAboutM.Id = "adxRibbonButton_bf4c195e136b45f1b3dcea14bb59a601"
        Me.cmdAboutM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutM.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'TPOSInspector
        '
        Me.TPOSInspector.Caption = "PeldeNor SharePoint Publisher"
        Me.TPOSInspector.Controls.Add(Me.TPOSInspectorGroup)
        Me.TPOSInspector.Id = "adxRibbonTab_f2aeeb0e1dd946dbbf194bf5fa930f60"
        Me.TPOSInspector.Ribbons = CType(98559, AddinExpress.MSO.ADXRibbons)
        '
        'TPOSInspectorGroup
        '
        Me.TPOSInspectorGroup.Caption = "PeldeNor SharePoint Publisher"
        Me.TPOSInspectorGroup.Controls.Add(Me.cmdUpdateI)
        Me.TPOSInspectorGroup.Controls.Add(Me.cmdDeleteI)
        Me.TPOSInspectorGroup.Controls.Add(Me.cmdUntagI)
        Me.TPOSInspectorGroup.Controls.Add(Me.cmdOpenInSharePointI)
        Me.TPOSInspectorGroup.Controls.Add(Me.dnPublishToI)
        Me.TPOSInspectorGroup.Controls.Add(Me.cmdHelpI)
        Me.TPOSInspectorGroup.Id = "adxRibbonGroup_ff5ea4f8749b4c95b2542511fe498192"
        Me.TPOSInspectorGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TPOSInspectorGroup.Ribbons = CType(98559, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUpdateI
        '
        Me.cmdUpdateI.Caption = "Update"
        Me.cmdUpdateI.Id = "adxRibbonButton_cc3029ed101f468f831c4f398d8eaad0"
        Me.cmdUpdateI.ImageMso = "ReviewAcceptChange"
        Me.cmdUpdateI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateI.Ribbons = CType(98559, AddinExpress.MSO.ADXRibbons)
        Me.cmdUpdateI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'cmdDeleteI
        '
        Me.cmdDeleteI.Caption = "Delete"
        Me.cmdDeleteI.Id = "adxRibbonButton_2381ed30233c4d0f82158374bef20afa"
        Me.cmdDeleteI.ImageMso = "ReviewRejectChange"
        Me.cmdDeleteI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDeleteI.Ribbons = CType(98559, AddinExpress.MSO.ADXRibbons)
        Me.cmdDeleteI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'cmdUntagI
        '
        Me.cmdUntagI.Caption = "Untag"
        Me.cmdUntagI.Id = "adxRibbonButton_3fee0e2c5d7c4c01bf57a1004cac0f4b"
        Me.cmdUntagI.ImageMso = "PageNumbersRemove"
        Me.cmdUntagI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagI.Ribbons = CType(98559, AddinExpress.MSO.ADXRibbons)
        Me.cmdUntagI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'cmdOpenInSharePointI
        '
        Me.cmdOpenInSharePointI.Caption = "Open"
        Me.cmdOpenInSharePointI.Id = "adxRibbonButton_1c0b9f293b1f457396efb74bbd5376d2"
        Me.cmdOpenInSharePointI.ImageMso = "WebPagePreview"
        Me.cmdOpenInSharePointI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenInSharePointI.Ribbons = CType(98559, AddinExpress.MSO.ADXRibbons)
        Me.cmdOpenInSharePointI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'dnPublishToI
        '
        Me.dnPublishToI.Caption = "Publish To..."
        Me.dnPublishToI.Dynamic = True
        Me.dnPublishToI.Id = "adxRibbonMenu_f2ec2dbe0aaa4291b272a8c3b03be950"
        Me.dnPublishToI.Image = 0
        Me.dnPublishToI.ImageList = Me.il32
        Me.dnPublishToI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToI.Ribbons = CType(98559, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'cmdHelpI
        '
        Me.cmdHelpI.Caption = "Help"
        Me.cmdHelpI.Id = "adxRibbonButton_6847882ba5e3421cb306a38afebd617d"
        Me.cmdHelpI.ImageMso = "Help"
        Me.cmdHelpI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpI.Ribbons = CType(98559, AddinExpress.MSO.ADXRibbons)
        Me.cmdHelpI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
        '
        'AddinModule
        '
        Me.AddinName = "PeldeNor SharePoint Publisher Add-in"
        Me.Description = "Publish your Outlook data to SharePoint seamlessly"
        Me.DisplayAlerts = False
        Me.RegisterForAllUsers = True
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

    End Sub
    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        ' Created on demand so the base module receives a container even when asked before
        ' InitializeComponent has run.
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        GetContainer = components
    End Function

    ''' <summary>
    ''' The runtime calls this when the assembly is registered for COM; the registration work itself
    ''' is handed to Add-in Express with this class's type.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunctionAttribute()> _
    Public Shared Sub AddinRegister(ByVal t As System.Type)
        AddinExpress.MSO.ADXAddinModule.ADXRegister(t)
    End Sub

    ''' <summary>
    ''' Counterpart of AddinRegister, called on COM unregistration and likewise handed to Add-in
    ''' Express.
    ''' </summary>
    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> _
    Public Shared Sub AddinUnregister(ByVal t As System.Type)
        AddinExpress.MSO.ADXAddinModule.ADXUnregister(t)
    End Sub

    ''' <summary>
    ''' Adds nothing to the base behaviour; it exists as the place for extra control cleanup on
    ''' uninstall.
    ''' </summary>
    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

    ''' <summary>
    ''' Visual styles are enabled before InitializeComponent creates any Windows Forms components,
    ''' because the setting only affects controls created after it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Shadows the base property to return the running module typed as AddinModule; AddinInitialize
    ''' stores it in the shared objAddinInstance.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            Return AddinExpress.MSO.ADXAddinModule.CurrentInstance
        End Get
    End Property

    ''' <summary>
    ''' Exposes the host application as Outlook's application interface; the initialize, ribbon and
    ''' version code use it rather than HostApplication directly.
    ''' </summary>
    Public ReadOnly Property OutlookApp() As Microsoft.Office.Interop.Outlook._Application
        Get
            Return Me.HostApplication
        End Get
    End Property

    ''' <summary>
    ''' Shutdown: errors are ignored so subEnd still runs when subEndClientAddin fails, and any
    ''' leftover error is cleared so nothing surfaces to Outlook.
    ''' </summary>
    Private Sub AddinModule_AddinFinalize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinFinalize
        On Error Resume Next
20:     subEndClientAddin()
10:     Call subEnd()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Startup fills the shared globals in order: the module instance, the Outlook application, the
    ''' MAPI namespace and team settings loaded from the registry. Next come the language phrases,
    ''' which SetExplorerButtonsLicenseVisibility later copies onto captions, and the Outlook
    ''' version code. For version codes below 14 the ribbon-loaded flag is set here, so
    ''' folder-switch events are handled from the start and OnRibbonBeforeCreate skips its setup.
    ''' PopulateTPOViews runs last.
    ''' </summary>
    Private Sub AddinModule_AddinInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinInitialize
10:     On Error GoTo L0
20:     objAddinInstance = CurrentInstance
30:     oua = OutlookApp
40:     ounCurrNameSpace = OutlookApp.GetNamespace("MAPI")
50:     objTeamSettings = New cTeamSettings
60:     objTeamSettings.ReadAllSettingsFromRegistry()
70:     Call InitializeLanguagePhrases()
80:     intOutlookVersion = mOutlookCode.OutlookVersion2(OutlookApp)
90:     If intOutlookVersion < 14 Then
100:        blnRibbonLoaded = True
110:    End If
120:    Call PopulateTPOViews()
130:    Exit Sub

' Erl reports the numbered line that failed, so the log names the step; steps after a failure do
' not run, which leaves the later globals unset for the handlers that follow.
L0:
140:    Call subGlobalErrorHandler(Err, Erl, "Main.AddinModule_AddinInitialize", "")
    End Sub

    ''' <summary>
    ''' Work at startup completion is deferred: the hidden topmost form is shown and its startup
    ''' timer enabled, so whatever that timer does runs later from the form's timer rather than
    ''' inside this event.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinStartupComplete
10:     On Error Resume Next
30:     Err.Clear()
40:     On Error GoTo L0
50:     fSilentForm.TopMost = True
60:     fSilentForm.Show()
70:     fSilentForm.timerStartup.Enabled = True

80:     Exit Sub

L0:
90:     Call subGlobalErrorHandler(Err, Erl, "Main.AddinModule_AddinStartupComplete", "")
    End Sub

    ''' <summary>
    ''' Runs its setup once. The version code is refreshed and the flag set first, so the
    ''' folder-switch handler becomes active; because the flag is set before the remaining steps, a
    ''' failure in them is logged once and not retried. The group caption gets the add-in version
    ''' appended, e.g. the base caption followed by " (" &amp; version &amp; ")". FolderSwitch is
    ''' then run against the default Inbox so menus, captions and view state start in a defined
    ''' state before any folder-switch event, and the namespace COM reference is released.
    ''' </summary>
    Private Sub AddinModule_OnRibbonBeforeCreate(ByVal sender As Object, ByVal ribbonId As String) Handles MyBase.OnRibbonBeforeCreate
10:     On Error GoTo L0

20:     If blnRibbonLoaded = True Then Exit Sub

30:     intOutlookVersion = mOutlookCode.OutlookVersion2(OutlookApp)

40:     blnRibbonLoaded = True

660:    TPOSExplorerMailGroup.Caption = "PeldeNor SharePoint Publisher (" & fncAppVersion() & ")"

710:    If OutlookApp IsNot Nothing Then
720:        Dim oNamespace As Object = Nothing
730:        oNamespace = OutlookApp.GetNamespace("MAPI")
740:        If oNamespace IsNot Nothing Then
750:            FolderSwitch(oNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox))
760:            ReleaseCOM(oNamespace)
770:            oNamespace = Nothing
780:        End If
790:    End If

800:    Exit Sub

L0:
810:    Call subGlobalErrorHandler(Err, Erl, "AddinModule_OnRibbonBeforeCreate", "")
    End Sub

    ''' <summary>
    ''' Folder changes are ignored until the ribbon-loaded flag is set. Reading CurrentFolder runs
    ''' with errors ignored, so an explorer without a readable folder leaves the variable Nothing
    ''' and the refresh is skipped instead of logged.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerFolderSwitch(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerFolderSwitch
10:     On Error GoTo L0
20:     If blnRibbonLoaded = False Then Exit Sub

30:     Dim ofCurrentSelectFolder As Outlook.MAPIFolder
40:     On Error GoTo L0
50:     On Error Resume Next
60:     ofCurrentSelectFolder = explorer.CurrentFolder
70:     Err.Clear()
80:     On Error GoTo L0
90:     If ofCurrentSelectFolder IsNot Nothing Then
100:        FolderSwitch(ofCurrentSelectFolder)
110:        ofCurrentSelectFolder = Nothing
120:    End If
130:    Exit Sub

L0:
140:    Call subGlobalErrorHandler(Err, Erl, "Addin.adxOutlookEvents_ExplorerFolderSwitch", "")
    End Sub

    ''' <summary>
    ''' Refreshes the explorer tab for a folder. Both publish menus follow the count of lists
    ''' configured for the folder: 0 hides them and, for example, 2 shows them, and the menus are
    ''' invalidated so the ribbon re-queries visibility. SetExplorerButtonsLicenseVisibility then
    ''' re-applies admin visibility and localized captions. The folder's current view name is stored
    ''' in SelectedViewID, which later ticks the matching entry in the Current View menu, and the
    ''' group and tab are invalidated. Nothing is changed when the folder is Nothing.
    ''' </summary>
    Private Sub FolderSwitch(ByVal oufCurrentSelectFolder As Outlook.MAPIFolder)
10:     On Error GoTo L0

        Dim lngPublishingProperty As Long
20:     lngPublishingProperty = GetAllConfiguredSharePointListsCountForOutlookFolder(oufCurrentSelectFolder)
30:     If oufCurrentSelectFolder IsNot Nothing Then
40:         If lngPublishingProperty > 0 Then
50:             dnPublishToM.Visible = True
60:             dnPublishToFolderM.Visible = True
70:         Else
80:             dnPublishToM.Visible = False
90:             dnPublishToFolderM.Visible = False
100:        End If
110:        dnPublishToM.Invalidate()
120:        dnPublishToFolderM.Invalidate()
130:        SetExplorerButtonsLicenseVisibility()
140:        SelectedViewID = oufCurrentSelectFolder.CurrentView.Name
150:        TPOSExplorerMailGroup.Invalidate()
160:        TPOSExplorerMail.Invalidate()
170:    End If
180:    Exit Sub

L0:
190:    Call subGlobalErrorHandler(Err, Erl, "Addin.adxOutlookEvents_ExplorerFolderSwitch", "")
    End Sub

    ''' <summary>
    ''' In admin mode the Team Settings menu is shown and the "Set Team Settings Data Source" button
    ''' hidden; otherwise only the Team Settings menu is hidden. Every caption is then overwritten
    ''' from the LANG_ phrase globals, replacing the designer captions, and because this runs on
    ''' each folder switch the phrases are re-applied each time.
    ''' </summary>
    Private Sub SetExplorerButtonsLicenseVisibility()
10:     On Error GoTo L0

80:     If AdminMode() = True Then
90:         cmdTeamSettingsDataSourceM.Visible = False
170:        dnAdminSettingsM.Visible = True
240:    Else
260:        dnAdminSettingsM.Visible = False
330:    End If

530:    dnAdminSettingsM.Caption = LANG_TEAM_SETTINGS
540:    cmdAdminSettingsDataSourceM.Caption = LANG_cmdAdminSettingsDataSource
550:    cmdAdminConfigureListsForFolderM.Caption = LANG_cmdAdminConfigureListsForFolder
560:    cmdAdminConfigureCommonListsM.Caption = LANG_cmdAdminConfigureCommonLists
570:    cmdAdminConfigureSettingsM.Caption = LANG_cmdAdminConfigureSettings

580:    dnAdvancedM.Caption = LANG_dnAdvanced
590:    cmdTeamSettingsDataSourceM.Caption = LANG_cmdTeamSettingsDataSource
600:    cmdPersonalSettingsM.Caption = LANG_cmdPersonalSettings
610:    cmdAutomationM.Caption = LANG_cmdAutomation

620:    cmdSyncSettingsM.Caption = LANG_cmdSyncSettings

630:    dnPublishToM.Caption = LANG_PUBLISH_TO
640:    dnPublishToFolderM.Caption = LANG_PUBLISH_FOLDER_TO
650:    dnViewsM.Caption = LANG_CURRENT_VIEW
660:    dnHelpPopupM.Caption = LANG_HELP

670:    cmdHelpTopicsM.Caption = LANG_HELP_TOPICS
680:    cmdRegisterM.Caption = LANG_LICENSE_INFORMATION
690:    cmdVideoTourM.Caption = LANG_VIDEO_TOUR
700:    cmdProductPageM.Caption = LANG_HOME_PAGE
710:    cmdCheckUpdateM.Caption = LANG_CHECK_UPDATES
720:    cmdAboutM.Caption = LANG_ABOUT

1920:   cmdKBSiteM.Caption = LANG_KNOWLEDGE_BASE
1930:   cmdSupportSubscriptionM.Caption = LANG_CHECK_SUPPORT_SUBSCRIPTION

2080:   Exit Sub

L0:
2090:   Call subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.SetExplorerButtonsLicenseVisibility", "")
    End Sub

    ''' <summary>
    ''' Any failure, such as an explorer that has no current folder, is swallowed here so a
    ''' selection change can never raise an error into Outlook.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerSelectionChange(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerSelectionChange
        On Error Resume Next
        Explorer_Item_Selection_Change(explorer.CurrentFolder)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The result of GetCurrentSelectedItemExplorer is handled in three forms: Nothing, an
    ''' Outlook.Selection for several items, or a single item. Only a single item yields an EntryID.
    ''' If the old and new IDs match and are non-empty, e.g. the same message reselected, the
    ''' refresh is skipped; an empty ID (no selection, multi-selection, unsaved item) always
    ''' refreshes. Nothing leads to HideAll, a non-empty Selection to ShowMultipleItemsMode, and a
    ''' Selection with Count 0 changes nothing. Errors are ignored from the EntryID reads on, so a
    ''' failed read leaves an empty ID and forces the refresh.
    ''' </summary>
    Private Sub Explorer_Item_Selection_Change(ByVal oufCurrentSelectFolder As Outlook.MAPIFolder)
10:     On Error GoTo L0
60:     Dim strOldItemEntryID As String = ""
70:     Dim strNewItemEntryID As String = ""
80:     On Error Resume Next
90:     If objSelectedItem IsNot Nothing Then
100:        strOldItemEntryID = objSelectedItem.EntryID
110:    End If
120:    objSelectedItem = GetCurrentSelectedItemExplorer(True)
130:    If objSelectedItem IsNot Nothing Then
140:        If (TypeOf objSelectedItem Is Outlook.Selection) = False Then
150:            strNewItemEntryID = objSelectedItem.EntryID
160:        End If
170:    End If
180:    If strOldItemEntryID = strNewItemEntryID And strNewItemEntryID <> "" Then Exit Sub
190:    Err.Clear()
200:    On Error Resume Next
210:    If objSelectedItem Is Nothing Then
220:        HideAll(oufCurrentSelectFolder)
230:    ElseIf TypeOf objSelectedItem Is Outlook.Selection Then
240:        If objSelectedItem.Count > 0 Then ShowMultipleItemsMode(oufCurrentSelectFolder)
270:    Else
290:        ShowFields(objSelectedItem, oufCurrentSelectFolder)
        End If

300:    Exit Sub

L0:
310:    Call subGlobalErrorHandler(Err, Erl, "Addin.SelectionChange", "")
    End Sub

    ''' <summary>
    ''' Hides only the four per-item buttons and redraws; the publish menus are left alone because
    ''' they follow the folder's configured lists, not the selection. Nothing changes when the
    ''' folder is Nothing.
    ''' </summary>
    Private Sub HideAll(ByVal oufCurrentSelectFolder As Outlook.MAPIFolder)
10:     On Error GoTo L0

60:     If oufCurrentSelectFolder IsNot Nothing Then
80:         cmdUpdateM.Visible = False
90:         cmdUntagM.Visible = False
100:        cmdDeleteM.Visible = False
110:        cmdOpenInSharePointM.Visible = False
120:        TPOSExplorerMailGroup.Invalidate()
130:        TPOSExplorerMail.Invalidate()
180:    End If

560:    Exit Sub

L0:
570:    Call subGlobalErrorHandler(Err, Erl, "Addin.HideAll", "")
    End Sub

    ''' <summary>
    ''' Has the same effect as HideAll: a multi-item selection gets none of the single-item buttons,
    ''' whose captions and tooltips name one SharePoint ID.
    ''' </summary>
    Private Sub ShowMultipleItemsMode(ByVal oufCurrentSelectFolder As Outlook.MAPIFolder)
10:     On Error GoTo L0

60:     If oufCurrentSelectFolder IsNot Nothing Then
80:         cmdUpdateM.Visible = False
90:         cmdUntagM.Visible = False
100:        cmdDeleteM.Visible = False
110:        cmdOpenInSharePointM.Visible = False
120:        TPOSExplorerMailGroup.Invalidate()
130:        TPOSExplorerMail.Invalidate()
180:    End If

560:    Exit Sub

L0:
570:    Call subGlobalErrorHandler(Err, Erl, "Addin.ShowMultipleItemsMode", "")
    End Sub


    ''' <summary>
    ''' Sets the explorer's per-item buttons from the item's SharePointItemID, SharePointList and
    ''' SharePointSite fields, trimmed. When the ID is non-empty, GetTicketURLToEmbedToMail is
    ''' called first and each caption is built as phrase &amp; " #" &amp; ID, e.g. ID "42" gives the
    ''' update phrase followed by " #42". Untag and Open are shown whenever the team settings list
    ''' is connected. Update additionally needs intAllowUpdateToExistingSharePointItem to be
    ''' non-zero, and Delete needs intDeleteSharePointItemWhenOutlookItemIsDeleted; "True And x"
    ''' evaluates to x. It exits without touching any button when the settings object or the folder
    ''' is Nothing.
    ''' </summary>
    Private Sub ShowFields(ByVal ouiItem As Object, ByVal oufCurrentSelectFolder As Outlook.MAPIFolder)
        ' Every flag starts False, so a button whose condition fails ends hidden; the untagged
        ' branch assigns these unchanged defaults and hides all four.
        Dim blnUpdateItem As Boolean = False
        Dim blnWithdrawItem As Boolean = False
        Dim blnResetItem As Boolean = False
        Dim blnOpenItem As Boolean = False
10:     On Error GoTo L0

40:     If objTeamSettings Is Nothing Then Exit Sub

20:     If oufCurrentSelectFolder Is Nothing Then Exit Sub

        Dim strOutlookEntryID As String = ""
        Dim strSharePointList As String = ""
        Dim strSharePointSite As String = ""
        ' Captions stay empty unless the item carries an ID, and the Delete caption also stays
        ' empty when item deletion is off, in which case its flag keeps that button hidden.
        Dim strUpdateItemText As String = ""
        Dim strResetItemText As String = ""
        Dim strCloseItemText As String = ""
        Dim strClickMeItemText As String = ""

        ' Tooltip phrases hold placeholders replaced in nested order: [ID] by the SharePoint item
        ' ID, [X] by the list name and [Y] by the site, e.g. ID "42", list "Tasks" and a site URL
        ' fill all three. The untag tooltip takes no placeholders.
        Dim strUpdateItemTextToolTip As String = ""
        Dim strResetItemTextToolTip As String = ""
        Dim strCloseItemTextToolTip As String = ""
        Dim strClickMeItemTextToolTip As String = ""

200:    strOutlookEntryID = Trim(GetFieldValueFromItem(ouiItem, "SharePointItemID", VariantType.String, False))
210:    If strOutlookEntryID <> "" Then
230:        strSharePointList = Trim(GetFieldValueFromItem(ouiItem, "SharePointList", VariantType.String, False))
240:        strSharePointSite = Trim(GetFieldValueFromItem(ouiItem, "SharePointSite", VariantType.String, False))
250:        GetTicketURLToEmbedToMail(strOutlookEntryID, strSharePointSite, strSharePointList)

260:        strUpdateItemText = LANG_UPDATE & " #" & strOutlookEntryID
270:        strUpdateItemTextToolTip = Replace(Replace(Replace(LANG_UPDATE_ITEM_TOOLTIP, "[ID]", strOutlookEntryID), "[X]", strSharePointList), "[Y]", strSharePointSite)
280:        If objTeamSettings.intAllowUpdateToExistingSharePointItem Then
290:            blnUpdateItem = True And objTeamSettings.blnSettingListConnected
300:        End If

310:        strResetItemText = LANG_RESET & " #" & strOutlookEntryID
320:        strResetItemTextToolTip = LANG_RESET_UNTAG_TOOLTIP
330:        blnResetItem = True And objTeamSettings.blnSettingListConnected
340:        If objTeamSettings.intDeleteSharePointItemWhenOutlookItemIsDeleted Then
350:            strCloseItemText = LANG_WITHDRAW & " #" & strOutlookEntryID
360:            strCloseItemTextToolTip = Replace(Replace(Replace(LANG_WITHDRAW_TOOLTIP, "[ID]", strOutlookEntryID), "[X]", strSharePointList), "[Y]", strSharePointSite)
370:            blnWithdrawItem = True And objTeamSettings.blnSettingListConnected
380:        End If

390:        strClickMeItemText = LANG_OPEN & " #" & strOutlookEntryID
400:        strClickMeItemTextToolTip = Replace(LANG_OPEN_TOOLTIP, "[ID]", strOutlookEntryID)

410:        blnOpenItem = True And objTeamSettings.blnSettingListConnected

420:        cmdUpdateM.Caption = strUpdateItemText
430:        cmdUpdateM.SuperTip = strUpdateItemTextToolTip
440:        cmdUpdateM.Visible = blnUpdateItem

450:        cmdUntagM.Caption = strResetItemText
460:        cmdUntagM.SuperTip = strResetItemTextToolTip
470:        cmdUntagM.Visible = blnResetItem

480:        cmdDeleteM.Caption = strCloseItemText
490:        cmdDeleteM.SuperTip = strCloseItemTextToolTip
500:        cmdDeleteM.Visible = blnWithdrawItem

510:        cmdOpenInSharePointM.Caption = strClickMeItemText
520:        cmdOpenInSharePointM.SuperTip = strClickMeItemTextToolTip
530:        cmdOpenInSharePointM.Visible = blnOpenItem

540:        TPOSExplorerMail.Invalidate()
550:    Else
560:        cmdUpdateM.Visible = blnUpdateItem
570:        cmdUntagM.Visible = blnResetItem
580:        cmdDeleteM.Visible = blnWithdrawItem
590:        cmdOpenInSharePointM.Visible = blnOpenItem
600:        TPOSExplorerMail.Invalidate()
610:    End If


620:    Exit Sub

' Errors are logged and the routine ends, so buttons assigned before the failure keep their new
' values while the rest keep their previous state.
L0:
630:    Call subGlobalErrorHandler(Err, Erl, "Addin.ShowFields", "")
    End Sub

    ''' <summary>
    ''' Every new inspector makes the inspector tab visible and refreshes its buttons from the
    ''' opened item through ShowFieldsInspector; every message-class branch below calls it the same
    ''' way. The tab and group are then invalidated and the item's COM reference released. An
    ''' inspector whose CurrentItem is Nothing still gets the visible tab, but its buttons are not
    ''' refreshed here.
    ''' </summary>
    Private Sub adxOutlookEvents_NewInspector(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.NewInspector
10:     On Error GoTo L0
20:     Dim ouiItem As Object = Nothing
40:     ouiItem = inspector.CurrentItem
50:     TPOSInspector.Visible = True
60:     If ouiItem IsNot Nothing Then
70:         Dim strEntryID As String = ouiItem.EntryID
            ' From here to the end, errors are ignored, so the invalidate and release steps still
            ' run when reading MessageClass or refreshing the buttons fails.
            On Error Resume Next
            If UCase(ouiItem.MessageClass) = "IPM.NOTE" Then
                UCase(ouiItem.MessageClass)
87:             ShowFieldsInspector(ouiItem)
88:         ElseIf UCase(ouiItem.MessageClass) = "IPM.POST" Then
89:             ShowFieldsInspector(ouiItem)
91:         ElseIf UCase(ouiItem.MessageClass) = "IPM.APPOINTMENT" Then
97:             ShowFieldsInspector(ouiItem)
99:         ElseIf UCase(ouiItem.MessageClass) = "IPM.TASK" Then
0101:           ShowFieldsInspector(ouiItem)
0103:       ElseIf UCase(ouiItem.MessageClass) = "IPM.CONTACT" Then
0105:           ShowFieldsInspector(ouiItem)
0107:       Else
0111:           ShowFieldsInspector(ouiItem)
            End If
0113:   End If
0114:   TPOSInspector.Invalidate()
0115:   TPOSInspectorGroup.Invalidate()
0116:   ReleaseCOM(ouiItem)
0117:   ouiItem = Nothing

0118:   Exit Sub

L0:
0119:   Call subGlobalErrorHandler(Err, Erl, "Addin.adxOutlookEvents_NewInspector", "")
    End Sub

    ''' <summary>
    ''' Whenever the group's visibility is re-evaluated, the buttons are rebuilt from the item in
    ''' that ribbon's context, so an inspector shows state for its own item rather than the last one
    ''' refreshed.
    ''' </summary>
    Private Sub TPOSInspectorGroup_PropertyChanging(sender As Object, e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles TPOSInspectorGroup.PropertyChanging
10:     On Error GoTo L0

20:     If e.PropertyType = AddinExpress.MSO.ADXRibbonControlPropertyType.Visible Then
30:         ShowFieldsInspector(e.Context.currentitem)
40:     End If

50:     Exit Sub

L0:
60:     Call subGlobalErrorHandler(Err, Erl, "Toolbar.TPOSInspectorGroup_PropertyChanging", "")
    End Sub

    ''' <summary>
    ''' Refreshes the inspector's controls for one item. The Publish To menu is shown only when
    ''' lists are configured for the item, and all four per-item buttons are hidden before the tags
    ''' are read, so an untagged item always ends with them hidden. A tagged item then gets the same
    ''' captions, tooltips and visibility rules as ShowFields: Untag and Open need a connected
    ''' settings list, Update also needs updates allowed, and Delete also needs deletion enabled. It
    ''' exits without changes when the settings or the item is Nothing.
    ''' </summary>
    Private Sub ShowFieldsInspector(ByVal ouiItem As Object)
        Dim blnUpdateItem As Boolean = False
        Dim blnWithdrawItem As Boolean = False
        Dim blnResetItem As Boolean = False
        Dim blnOpenItem As Boolean = False
10:     On Error GoTo L0

20:     If objTeamSettings Is Nothing Then Exit Sub
30:     If ouiItem Is Nothing Then Exit Sub

        Dim strOutlookEntryID As String = ""
        Dim strSharePointList As String = ""
        Dim strSharePointSite As String = ""
        Dim strUpdateItemText As String = ""
        Dim strResetItemText As String = ""
        Dim strCloseItemText As String = ""
        Dim strClickMeItemText As String = ""

        Dim strUpdateItemTextToolTip As String = ""
        Dim strResetItemTextToolTip As String = ""
        Dim strCloseItemTextToolTip As String = ""
        Dim strClickMeItemTextToolTip As String = ""

        ' Count of SharePoint lists configured for this item; e.g. 0 hides the inspector's Publish
        ' To menu and 3 shows it.
        Dim lngPublishingProperty As Long
210:    lngPublishingProperty = GetAllConfiguredSharePointListsCountForThisItem(ouiItem)

230:    If lngPublishingProperty > 0 Then
250:        dnPublishToI.Visible = True
270:    Else
280:        dnPublishToI.Visible = False
300:    End If

430:    dnPublishToI.Invalidate()

480:    cmdUpdateI.Visible = False
490:    cmdUntagI.Visible = False
500:    cmdDeleteI.Visible = False
510:    cmdOpenInSharePointI.Visible = False

520:    strOutlookEntryID = Trim(GetFieldValueFromItem(ouiItem, "SharePointItemID", VariantType.String, False))
530:    If strOutlookEntryID <> "" Then
540:        strSharePointList = Trim(GetFieldValueFromItem(ouiItem, "SharePointList", VariantType.String, False))
550:        strSharePointSite = Trim(GetFieldValueFromItem(ouiItem, "SharePointSite", VariantType.String, False))
560:        GetTicketURLToEmbedToMail(strOutlookEntryID, strSharePointSite, strSharePointList)

580:        strUpdateItemText = LANG_UPDATE & " #" & strOutlookEntryID

600:        strUpdateItemTextToolTip = Replace(Replace(Replace(LANG_UPDATE_ITEM_TOOLTIP, "[ID]", strOutlookEntryID), "[X]", strSharePointList), "[Y]", strSharePointSite)

620:        If objTeamSettings.intAllowUpdateToExistingSharePointItem Then
630:            blnUpdateItem = True And objTeamSettings.blnSettingListConnected
640:        End If

660:        strResetItemText = LANG_RESET & " #" & strOutlookEntryID
680:        strResetItemTextToolTip = LANG_RESET_UNTAG_TOOLTIP
700:        blnResetItem = True And objTeamSettings.blnSettingListConnected

720:        If objTeamSettings.intDeleteSharePointItemWhenOutlookItemIsDeleted Then
730:            strCloseItemText = LANG_WITHDRAW & " #" & strOutlookEntryID
750:            strCloseItemTextToolTip = Replace(Replace(Replace(LANG_WITHDRAW_TOOLTIP, "[ID]", strOutlookEntryID), "[X]", strSharePointList), "[Y]", strSharePointSite)

770:            blnWithdrawItem = True And objTeamSettings.blnSettingListConnected
780:        End If

800:        strClickMeItemText = LANG_OPEN & " #" & strOutlookEntryID
820:        strClickMeItemTextToolTip = Replace(LANG_OPEN_TOOLTIP, "[ID]", strOutlookEntryID)

840:        blnOpenItem = True And objTeamSettings.blnSettingListConnected

860:        cmdUpdateI.Caption = strUpdateItemText
870:        cmdUpdateI.SuperTip = strUpdateItemTextToolTip
880:        cmdUpdateI.Visible = blnUpdateItem

890:        cmdUntagI.Caption = strResetItemText
900:        cmdUntagI.SuperTip = strResetItemTextToolTip
910:        cmdUntagI.Visible = blnResetItem

920:        cmdDeleteI.Caption = strCloseItemText
930:        cmdDeleteI.SuperTip = strCloseItemTextToolTip
940:        cmdDeleteI.Visible = blnWithdrawItem

950:        cmdOpenInSharePointI.Caption = strClickMeItemText
960:        cmdOpenInSharePointI.SuperTip = strClickMeItemTextToolTip
970:        cmdOpenInSharePointI.Visible = blnOpenItem


980:    End If

990:    TPOSInspectorGroup.Invalidate()
1000:   TPOSInspector.Invalidate()

1010:   Exit Sub

' Buttons set before a failure keep their new state; because the four were hidden first, a failure
' after that point leaves them hidden.
L0:
1020:   Call subGlobalErrorHandler(Err, Erl, "Addin.ShowFieldsInspector", "")
    End Sub


    ''' <summary>
    ''' Public refresh for code outside the ribbon events. It re-runs the selection logic for the
    ''' active explorer's folder and invalidates the publish menu, the explorer group and, when
    ''' present, the inspector group. Errors are ignored throughout, so a missing explorer only
    ''' skips the steps that need it.
    ''' </summary>
    Public Sub InvalidateRibbon()
10:     On Error Resume Next

        ' Clearing the remembered selection makes the old EntryID empty, so the same-item shortcut
        ' in Explorer_Item_Selection_Change cannot match and the buttons are rebuilt even when the
        ' selection has not changed.
        objSelectedItem = Nothing
        Dim oExp As Object = Nothing
20:     oExp = mOutlookCode.oua.ActiveExplorer()
30:     Explorer_Item_Selection_Change(oExp.CurrentFolder)

50:     dnPublishToM.Invalidate()

120:    TPOSExplorerMailGroup.Invalidate()

190:    If TPOSInspectorGroup IsNot Nothing Then
200:        TPOSInspectorGroup.Invalidate()
210:    End If

        ' The explorer reference is released only for version codes above 14, the same gating the
        ' other handlers use before ReleaseCOM.
        If intOutlookVersion > 14 Then ReleaseCOM(oExp)
        oExp = Nothing

        Err.Clear()
240:    Exit Sub

250:    Call subGlobalErrorHandler(Err, Erl, "Addin.InvalidateRibbon", "")
    End Sub

    ''' <summary>
    ''' Rebuilt whenever the dynamic menu is created; the prefix makes the generated Ids unique to
    ''' this menu, and True selects explorer mode.
    ''' </summary>
    Private Sub dnPublishToM_OnCreate(sender As Object, e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToM.OnCreate
        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListTPSEM", dnPublishToM, True)
    End Sub

    ''' <summary>
    ''' Builds a Publish To menu from the lists configured for the current folder. In explorer mode
    ''' the folder is the active explorer's. In inspector mode a saved item (non-empty EntryID) uses
    ''' its parent, falling back to parent.parent. An unsaved item uses a default folder chosen by
    ''' type: mail or post gives Drafts, appointment Calendar, task Tasks, journal Journal, contact
    ''' Contacts. With no current item it jumps to cleanup, leaving the cleared menu empty.
    ''' Folder-specific lists come first, then common lists, each section under its own header. The
    ''' menu's final visibility follows the total, e.g. 0 specific plus 2 common gives 2, shown.
    ''' </summary>
    Private Sub ListAllSPSitesInDropDownRibbon(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByRef dnDropDownMen As AddinExpress.MSO.ADXRibbonMenu, ByVal blnExplorer As Boolean)
10:
20:     On Error GoTo L1
        ' Holds each list button as it is built. Specific buttons get Ids such as prefix & "1" and
        ' a SuperTip from GetKeyNameFolder; common ones get prefix & "1Common" and "*COMMON*" plus
        ' GetKeyName. The suffix keeps the two sections' Ids apart. ExecuteListsRibbon later reads
        ' the SuperTip back as the destination key.
        Dim cmdSharePointCancel As AddinExpress.MSO.ADXRibbonButton = Nothing
        ' Section header, created once per section on its first list; the specific counter is
        ' checked after its increment (= 1), the common one before (= 0), so both fire on the
        ' first entry. A Nothing entry ends its loop, so lists after it are not offered.
        Dim sep30 As AddinExpress.MSO.ADXRibbonMenuSeparator = Nothing

50:     Dim objSpecificConfiguredList, objCommonConfiguredList As cConfiguredList
60:     Dim objSpecificConfiguredLists, objCommonConfiguredLists As cConfiguredLists
70:     Dim lngSpecificListsCount As Integer = 0
80:     Dim lngCommonListsCount As Integer = 0
90:     Dim lngTotalListsCount As Integer = 0
100:    Dim strKeyConfigureList As String
110:    Dim strFolderType As String = ""
120:    Dim ofCurrentSelectFolder As Outlook.MAPIFolder = Nothing
130:    Dim oConfInsp As Object = Nothing
140:    Dim oFolExp As Object = Nothing
150:    e.Clear()

160:    If (blnExplorer = False) Then
170:        Dim oCurr As Object = Nothing
180:        On Error Resume Next
190:        oConfInsp = oua.ActiveInspector()
200:        oCurr = oConfInsp.CurrentItem
210:        Err.Clear()
220:        If oCurr Is Nothing Then GoTo EH

230:        On Error Resume Next
240:        If oCurr.EntryID <> "" Then
250:            ofCurrentSelectFolder = oCurr.parent
260:            If ofCurrentSelectFolder Is Nothing Then
270:                ofCurrentSelectFolder = oCurr.parent.parent
280:            End If
290:        Else
300:            Dim intType As Microsoft.Office.Interop.Outlook.OlDefaultFolders
310:            If (TypeOf oCurr Is Outlook.MailItem) Or (TypeOf oCurr Is Outlook.PostItem) Then
320:                intType = Outlook.OlDefaultFolders.olFolderDrafts
330:            ElseIf (TypeOf oCurr Is Outlook.AppointmentItem) Then
340:                intType = Outlook.OlDefaultFolders.olFolderCalendar
350:            ElseIf (TypeOf oCurr Is Outlook.TaskItem) Then
360:                intType = Outlook.OlDefaultFolders.olFolderTasks
370:            ElseIf (TypeOf oCurr Is Outlook.JournalItem) Then
380:                intType = Outlook.OlDefaultFolders.olFolderJournal
390:            ElseIf (TypeOf oCurr Is Outlook.ContactItem) Then
400:                intType = Outlook.OlDefaultFolders.olFolderContacts
410:            End If
420:            ofCurrentSelectFolder = ounCurrNameSpace.GetDefaultFolder(intType)
430:        End If
440:        oCurr = Nothing

450:    Else
460:        On Error Resume Next
470:        oFolExp = oua.ActiveExplorer()
480:        ofCurrentSelectFolder = oFolExp.CurrentFolder
490:        Err.Clear()
500:    End If

510:    On Error GoTo L1
520:    If ofCurrentSelectFolder Is Nothing Then
        Else

530:        strFolderType = GetDefaultFolderTypeName(ofCurrentSelectFolder)

540:        objSpecificConfiguredLists = objTeamSettings.GetConfiguredListsForFolder(ofCurrentSelectFolder)
550:        If objSpecificConfiguredLists Is Nothing Then objSpecificConfiguredLists = New cConfiguredLists

560:        If objSpecificConfiguredLists.DicList.Count > 0 Then

590:            For Each objSpecificConfiguredList In objSpecificConfiguredLists.DicList.Values
600:                If objSpecificConfiguredList Is Nothing Then Exit For
610:                lngSpecificListsCount = lngSpecificListsCount + 1
620:                If lngSpecificListsCount = 1 Then
630:                    sep30 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
640:                    sep30.Id = "sepConfiguredListsFolder1" & strName
650:                    sep30.Caption = LANG_DESTINATION_SHAREPOINT_LISTS_SPECIFIC_FOLDER
660:                    e.AddControl(sep30)
680:                End If
690:                strKeyConfigureList = GetKeyNameFolder(objSpecificConfiguredList.EntryID, objSpecificConfiguredList.ListSiteURL, objSpecificConfiguredList.ListName)

700:                cmdSharePointCancel = New AddinExpress.MSO.ADXRibbonButton(Me.components)
720:                With cmdSharePointCancel
730:                    .Caption = objSpecificConfiguredList.ListName & " (" & objSpecificConfiguredList.ListSiteURL & ")"
740:                    .ImageMso = "AccessListCustom"
750:                    .Id = strName & lngSpecificListsCount
760:                    .SuperTip = strKeyConfigureList
770:                    .Description = Replace(Replace(LANG_PUBLISH_ITEMS_TO_SHAREPOINT_TOOLTIP, "[X]", objSpecificConfiguredList.ListName), "[Y]", objSpecificConfiguredList.ListSiteURL)
780:                End With
                    ' The handler decides which mode flag reaches PublishItems_Ribbon: explorer
                    ' buttons pass True, inspector buttons False.
                    If blnExplorer = True Then
790:                    AddHandler cmdSharePointCancel.OnClick, AddressOf ExecuteListsExplorerRibbon
800:                Else
810:                    AddHandler cmdSharePointCancel.OnClick, AddressOf ExecuteListsInspectorRibbon
820:                End If
830:                e.AddControl(cmdSharePointCancel)
840:            Next

860:        End If

870:        objSpecificConfiguredLists = Nothing

880:        On Error Resume Next
890:        objCommonConfiguredLists = GetCommonConfiguredListsForThisOutlook(ofCurrentSelectFolder)
900:        Err.Clear()
910:        If objCommonConfiguredLists IsNot Nothing Then
920:            On Error GoTo L1
930:            If objCommonConfiguredLists.DicList.Count > 0 Then
940:                For Each objCommonConfiguredList In objCommonConfiguredLists.DicList.Values
950:                    If objCommonConfiguredList Is Nothing Then Exit For
960:                    If lngCommonListsCount = 0 Then
970:                        sep30 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
980:                        sep30.Id = "sepConfiguredListsCommon1" & strName
990:                        sep30.Caption = Replace(LANG_DESTINATION_SHAREPOINT_LISTS_FOR_TYPES, "[X]", strFolderType)
1000:                       e.AddControl(sep30)
1010:                   End If
1020:                   lngCommonListsCount = lngCommonListsCount + 1

1030:                   strKeyConfigureList = GetKeyName(objCommonConfiguredList.ListSiteURL, objCommonConfiguredList.ListName)
1040:                   cmdSharePointCancel = New AddinExpress.MSO.ADXRibbonButton(Me.components)
1060:                   With cmdSharePointCancel
1070:                       .Caption = "Common List - " & objCommonConfiguredList.ListName & " (" & objCommonConfiguredList.ListSiteURL & ")"
1080:                       .ImageMso = "AccessListCustom"
1090:                       .Id = strName & lngCommonListsCount & "Common"
1100:                       .SuperTip = "*COMMON*" & strKeyConfigureList
1110:                       .Description = Replace(Replace(LANG_PUBLISH_ITEMS_TO_SHAREPOINT_TOOLTIP, "[X]", objCommonConfiguredList.ListName), "[Y]", objCommonConfiguredList.ListSiteURL)
1120:                   End With
                        ' Same handler choice as for the folder-specific buttons, so common-list
                        ' buttons publish in the same mode as the menu they sit in.
                        If blnExplorer = True Then
1130:                       AddHandler cmdSharePointCancel.OnClick, AddressOf ExecuteListsExplorerRibbon
1140:                   Else
1150:                       AddHandler cmdSharePointCancel.OnClick, AddressOf ExecuteListsInspectorRibbon
1160:                   End If
1170:                   e.AddControl(cmdSharePointCancel)
1180:               Next

1200:           End If
1210:       End If

1220:       lngTotalListsCount = lngCommonListsCount + lngSpecificListsCount
1230:       If dnDropDownMen.Controls.Count > 0 Then
1240:           dnDropDownMen.Visible = True
1250:       Else
1260:           dnDropDownMen.Visible = False
1270:       End If
1280:       dnDropDownMen.Invalidate()
1290:       If lngTotalListsCount > 0 Then
1300:           dnDropDownMen.Visible = True
1310:       Else
1320:           dnDropDownMen.Visible = False
1330:       End If
1340:       dnDropDownMen.Invalidate()
        End If

' Reached both normally and from the no-item jump; the inspector and explorer references are
' released only for version codes above 14.
EH:
1350:   ofCurrentSelectFolder = Nothing
1360:   If intOutlookVersion > 14 Then ReleaseCOM(oConfInsp)
1370:   oConfInsp = Nothing
1380:   If intOutlookVersion > 14 Then ReleaseCOM(oFolExp)
1390:   oFolExp = Nothing

1400:   Exit Sub

' Logged under the builder's name; buttons added before the failure stay in the menu and the
' cleanup block is skipped.
L1:
1410:   Call subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon", "")
    End Sub

    ''' <summary>
    ''' Explorer list buttons publish in explorer mode.
    ''' </summary>
    Private Sub ExecuteListsExplorerRibbon(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        ExecuteListsRibbon(True, sender)
    End Sub

    ''' <summary>
    ''' Inspector list buttons publish in inspector mode.
    ''' </summary>
    Private Sub ExecuteListsInspectorRibbon(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        ExecuteListsRibbon(False, sender)
    End Sub


    ''' <summary>
    ''' The clicked button's SuperTip is its destination key, e.g. "*COMMON*" plus the key for a
    ''' common list or "*COMMON**FOLDER*" plus the key for a folder publish, and it is passed
    ''' unchanged to PublishItems_Ribbon. An empty SuperTip publishes nothing. Errors are ignored
    ''' and cleared rather than logged.
    ''' </summary>
    Private Sub ExecuteListsRibbon(ByVal blnExplorer As Boolean, ByVal sender As Object)
10:     On Error Resume Next
        Dim oButt As AddinExpress.MSO.ADXRibbonButton
        Dim strSuperTip As String

30:     oButt = sender
40:     strSuperTip = oButt.SuperTip
50:     If strSuperTip <> "" Then
60:         PublishItems_Ribbon(blnExplorer, strSuperTip)
70:     End If
80:     Err.Clear()
90:     Exit Sub

100:    Call subGlobalErrorHandler(Err, Erl, "Addin.ExecuteListsRibbon", "")
    End Sub
    'TPOADMIN
    Private Sub cmdAdminSettingsDataSourceM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminSettingsDataSourceM.OnClick
        ' Opens the admin panel at the SharePoint settings list section.
        subLoadSection(eAdminSections.SharePointSettingsList)
    End Sub

    Private Sub cmdAdminConfigureListsForFolderM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureListsForFolderM.OnClick
        ' True opens the list mapping dialog for the current folder; the common-lists button
        ' passes False.
        subShowMappingDialog(True)
    End Sub

    Private Sub cmdAdminConfigureCommonListsM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureCommonListsM.OnClick
        subShowMappingDialog(False)
    End Sub

    Private Sub cmdAdminConfigureSettingsM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureSettingsM.OnClick
        ' Opens the admin panel at the other-settings section.
        subLoadSection(eAdminSections.OtherSettings)
    End Sub


    'TPOADVANCED

    Private Sub cmdTeamSettingsDataSourceM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTeamSettingsDataSourceM.OnClick
        ' Both this button and Sync Settings open the data-source panel; only the section argument
        ' differs.
        LoadTeamDataSourcePanel(eAdminSections.ClientSettingsConnection)
    End Sub

    Private Sub cmdPersonalSettingsM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPersonalSettingsM.OnClick
        showPersonalSettings()
    End Sub

    Private Sub cmdAutomationM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAutomationM.OnClick
        subShowAutomationDialog()
    End Sub

    Private Sub cmdSyncSettingsM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSyncSettingsM.OnClick
        LoadTeamDataSourcePanel(eAdminSections.SyncMode)
    End Sub

    Private Sub cmdUpdateM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateM.OnClick
        ' The explorer and inspector Update buttons both call this same routine without arguments.
        UpdatePublishedItemToSharePoint()
    End Sub

    Private Sub cmdDeleteM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdDeleteM.OnClick
        ' Shared with the inspector Delete button.
        DeleteItems_Ribbon()
    End Sub

    Private Sub cmdUntagM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagM.OnClick
        ' Shared with the inspector Untag button.
        subEmptyPublishedTagsFromOutlookItems()
    End Sub

    Private Sub dnViewsM_OnCreate(sender As Object, e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsM.OnCreate
        ' "M" is the suffix for the four fixed view Ids built by ListAllViewsInDropDownRibbon.
        ListAllViewsInDropDownRibbon(e, "cmdRibbonButtonViewsETPSM", "M")
    End Sub

    ''' <summary>
    ''' Builds the Current View menu for the active explorer's folder; with no folder the cleared
    ''' menu stays empty. A header and four predefined views come first, with Ids "cmdDefinedView1"
    ''' to "cmdDefinedView4" plus the code, e.g. "cmdDefinedView1M". Then the folder's own views
    ''' follow, skipping any whose name is a key in objViewList.dicList, under a second header added
    ''' for the first one kept. Those buttons get Ids of the prefix plus a running count. Each
    ''' button's image comes from GetSelectedViewImage, so only the recorded current view is ticked,
    ''' and every click goes to ExecuteViewRibbon.
    ''' </summary>
    Private Sub ListAllViewsInDropDownRibbon(e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByVal strCode As String)
10:     On Error GoTo ErrorHandler
20:     Dim oView As Microsoft.Office.Interop.Outlook.View = Nothing
30:     Dim lngListsCount As Integer = 0
40:     Dim ofCurrentSelectFolder As Outlook.MAPIFolder = Nothing
50:     Dim btnSharePointList As AddinExpress.MSO.ADXRibbonButton = Nothing
60:     Dim oExplorer As Object
70:     Dim redView1 As AddinExpress.MSO.ADXRibbonButton = New AddinExpress.MSO.ADXRibbonButton()
80:     Dim redView2 As AddinExpress.MSO.ADXRibbonButton = New AddinExpress.MSO.ADXRibbonButton()
90:     Dim redView3 As AddinExpress.MSO.ADXRibbonButton = New AddinExpress.MSO.ADXRibbonButton()
100:    Dim redView4 As AddinExpress.MSO.ADXRibbonButton = New AddinExpress.MSO.ADXRibbonButton()
110:    Dim sep20 As AddinExpress.MSO.ADXRibbonMenuSeparator = Nothing
120:    e.Clear()

130:    On Error Resume Next
140:    oExplorer = oua.ActiveExplorer()
150:    ofCurrentSelectFolder = oExplorer.CurrentFolder
160:    Err.Clear()
170:    On Error GoTo ErrorHandler

180:    If ofCurrentSelectFolder IsNot Nothing Then
190:        sep20 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
200:        sep20.Id = "sepViewFolder1" & strName
210:        sep20.Caption = LANG_PUBLISHER_SPECIFIC_OUTLOOK_VIEWS
220:        e.AddControl(sep20)

230:        With redView1
240:            .Id = "cmdDefinedView1" & strCode
250:            .ImageMso = GetSelectedViewImage("Items with SharePoint ID")
260:            .Caption = "Items with SharePoint ID"
270:            AddHandler .OnClick, AddressOf ExecuteViewRibbon
280:            e.AddControl(redView1)
290:        End With

300:        With redView2
310:            .Id = "cmdDefinedView2" & strCode
320:            .ImageMso = GetSelectedViewImage("Items grouped by SharePoint List")
330:            .Caption = "Items grouped by SharePoint List"
340:            AddHandler .OnClick, AddressOf ExecuteViewRibbon
350:            e.AddControl(redView2)
360:        End With

370:        With redView3
380:            .Id = "cmdDefinedView3" & strCode
390:            .ImageMso = GetSelectedViewImage("Items grouped by SharePoint Site")
400:            .Caption = "Items grouped by SharePoint Site"
410:            AddHandler .OnClick, AddressOf ExecuteViewRibbon
420:            e.AddControl(redView3)
430:        End With

440:        With redView4
450:            .Id = "cmdDefinedView4" & strCode
460:            .ImageMso = GetSelectedViewImage("Items grouped by SharePoint Site and List")
470:            .Caption = "Items grouped by SharePoint Site and List"
480:            AddHandler .OnClick, AddressOf ExecuteViewRibbon
490:            e.AddControl(redView4)
500:        End With

540:        For Each oView In ofCurrentSelectFolder.Views
550:            If objViewList.dicList.ContainsKey(oView.Name) = True Then
570:            Else
580:                lngListsCount = lngListsCount + 1
590:                If lngListsCount = 1 Then
600:                    sep20 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
610:                    sep20.Id = "sepViewFolder2" & strName
620:                    sep20.Caption = LANG_FOLDER_SPECIFIC_OUTLOOK_VIEWS
630:                    e.AddControl(sep20)
640:                End If

650:                btnSharePointList = New AddinExpress.MSO.ADXRibbonButton
660:                With btnSharePointList
670:                    .Id = strName & lngListsCount
680:                    .ImageMso = GetSelectedViewImage(oView.Name)
690:                    .Caption = oView.Name

700:                    AddHandler btnSharePointList.OnClick, AddressOf ExecuteViewRibbon
710:                    e.AddControl(btnSharePointList)
720:                End With
730:            End If
740:        Next
750:    End If

760:    ofCurrentSelectFolder = Nothing
770:    If intOutlookVersion > 14 Then ReleaseCOM(oExplorer)
780:    oExplorer = Nothing
790:    Exit Sub

' The explorer reference is not released on this path.
ErrorHandler:
800:    Call subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllViewsInDropDownRibbon", "")
    End Sub

    ''' <summary>
    ''' Switches the explorer's view from a Current View button. An Id containing "cmdDefinedView"
    ''' marks a predefined view, applied by LoadView with the caption; any other caption is set
    ''' directly as the explorer's CurrentView. The clicked button gets the tick image and
    ''' SelectedViewID takes its caption. Because the view menu is dynamic, its next rebuild ticks
    ''' the same view through GetSelectedViewImage. Nothing happens when the explorer has no current
    ''' folder.
    ''' </summary>
    Private Sub ExecuteViewRibbon(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
10:     On Error GoTo L0
20:     Dim oButton As AddinExpress.MSO.ADXRibbonButton = sender
30:     Dim tagMenu As AddinExpress.MSO.ADXRibbonMenu = Nothing
40:     Dim oObject As Object = Nothing
50:     oObject = oua.ActiveExplorer
60:     Dim ofCurrentSelectFolder As Outlook.MAPIFolder = oObject.CurrentFolder
70:     If ofCurrentSelectFolder IsNot Nothing Then
80:         tagMenu = dnPublishToM
90:         If Not (tagMenu Is Nothing) Then
100:            If Not (oButton Is Nothing) Then
110:                Dim strCaption As String = oButton.Caption
120:                If InStr(oButton.Id, "cmdDefinedView") > 0 Then
130:                    Call LoadView(ofCurrentSelectFolder, strCaption)
140:                Else
150:                    oObject.CurrentView = strCaption
160:                End If
170:                If tagMenu.Controls.Count > 0 Then
                        ' Late-bound so ImageMso can be set on each control without a cast; the
                        ' type check limits this to buttons.
                        Dim btn As Object

180:                    For Each btn In tagMenu.Controls
190:                        If TypeOf btn Is AddinExpress.MSO.ADXRibbonButton Then
200:                            btn.ImageMso = ""
210:                        End If
220:                    Next
230:                End If
240:                oButton.ImageMso = "AcceptTask"
250:                SelectedViewID = strCaption
260:                tagMenu.Invalidate()
270:            End If
280:        End If
290:    End If

300:    If intOutlookVersion > 14 Then ReleaseCOM(oObject)
310:    oObject = Nothing

        Exit Sub

' Failures, including a missing active explorer when CurrentFolder is read, are logged here and
' skip the COM release.
L0:
320:    Call subGlobalErrorHandler(Err, Erl, "Addin.ExecuteViewRibbon", "")
    End Sub

    ''' <summary>
    ''' Returns the tick icon name "AcceptTask" when the view name equals the selected view ID, and
    ''' an empty name, meaning no image, otherwise. For example, with "Compact" recorded, "Compact"
    ''' is ticked and every other view is not. The non-empty check means that when no view is
    ''' recorded, not even an empty view name is ticked.
    ''' </summary>
    Public Function GetSelectedViewImage(ByVal ViewName As String) As String
10:     On Error GoTo L0
30:     If ViewName = mVariables.SelectedViewID And SelectedViewID <> "" Then
40:         GetSelectedViewImage = "AcceptTask"
50:     Else
60:         GetSelectedViewImage = ""
70:     End If
80:     Exit Function

L0:
90:     Call subGlobalErrorHandler(Err, Erl, "Addin.GetSelectedViewImage", "")
    End Function


    ''' <summary>
    ''' Whole-folder variant of the Publish To builder, for the explorer only. It reads the active
    ''' explorer's folder and, if there is none, returns right after clearing, leaving the menu
    ''' empty. SuperTips get "*FOLDER*" or "*COMMON**FOLDER*" before the key, tooltips use the
    ''' folder phrase, and every click goes to ExecuteListsExplorerRibbon_Folder. Visibility follows
    ''' how many controls the menu holds. Errors are ignored from the explorer lookup until the
    ''' common-list section starts, so a failure while building folder-specific buttons is not
    ''' logged.
    ''' </summary>
    Private Sub ListAllSPSitesInDropDownRibbon_Folder(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByRef dnDropDownMen As AddinExpress.MSO.ADXRibbonMenu)
10:
20:     On Error GoTo L0
        ' Reused for each list button; Ids follow the same prefix-plus-count and "Common" suffix
        ' scheme as the item menu, with this menu's own prefix.
        Dim btnSharePointList As AddinExpress.MSO.ADXRibbonButton = Nothing
        ' Section header, created on the first list of each section, as in the item menu builder.
        Dim sep20 As AddinExpress.MSO.ADXRibbonMenuSeparator = Nothing


40:     Dim objSpecificConfiguredList, objCommonConfiguredList As cConfiguredList
50:     Dim objSpecificConfiguredLists, objCommonConfiguredLists As cConfiguredLists
60:     Dim lngSpecificListsCount As Integer = 0
70:     Dim lngCommonListsCount As Integer = 0
80:     Dim strKeyConfigureList, strFolderType As String
90:     Dim ofCurrentSelectFolder As Outlook.MAPIFolder = Nothing
100:    Dim oFolExp As Object = Nothing

110:    e.Clear()
120:    On Error Resume Next
130:    oFolExp = oua.ActiveExplorer()
140:    ofCurrentSelectFolder = oFolExp.CurrentFolder
150:    Err.Clear()
160:    If ofCurrentSelectFolder Is Nothing Then Exit Sub
170:    strFolderType = GetDefaultFolderTypeName(ofCurrentSelectFolder)
180:    objSpecificConfiguredLists = objTeamSettings.GetConfiguredListsForFolder(ofCurrentSelectFolder)
190:    If objSpecificConfiguredLists Is Nothing Then objSpecificConfiguredLists = New cConfiguredLists
200:    If objSpecificConfiguredLists.DicList.Count > 0 Then

230:        For Each objSpecificConfiguredList In objSpecificConfiguredLists.DicList.Values
240:            If objSpecificConfiguredList Is Nothing Then Exit For
250:            lngSpecificListsCount = lngSpecificListsCount + 1
260:            If lngSpecificListsCount = 1 Then
270:                sep20 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
280:                sep20.Id = "sepConfiguredListsFolder1" & strName
290:                sep20.Caption = LANG_DESTINATION_SHAREPOINT_LISTS_SPECIFIC_FOLDER
300:                e.AddControl(sep20)
320:            End If
330:            strKeyConfigureList = GetKeyNameFolder(objSpecificConfiguredList.EntryID, objSpecificConfiguredList.ListSiteURL, objSpecificConfiguredList.ListName)

340:            btnSharePointList = New AddinExpress.MSO.ADXRibbonButton(Me.components)
350:            With btnSharePointList
360:                .Caption = objSpecificConfiguredList.ListName & " (" & objSpecificConfiguredList.ListSiteURL & ")"
370:                .ImageMso = "AccessListCustom"
380:                .Id = strName & lngSpecificListsCount
390:                .SuperTip = "*FOLDER*" & strKeyConfigureList
400:                .Description = Replace(Replace(LANG_PUBLISH_FOLDER_TO_SHAREPOINT_TOOLTIP, "[X]", objSpecificConfiguredList.ListName), "[Y]", objSpecificConfiguredList.ListSiteURL)
410:            End With
420:            AddHandler btnSharePointList.OnClick, AddressOf ExecuteListsExplorerRibbon_Folder

430:            e.AddControl(btnSharePointList)
450:        Next

470:    End If

480:    objSpecificConfiguredLists = Nothing

490:    On Error Resume Next
500:    objCommonConfiguredLists = GetCommonConfiguredListsForThisOutlook(ofCurrentSelectFolder)
510:    Err.Clear()
520:    If objCommonConfiguredLists IsNot Nothing Then
530:        On Error GoTo L0
540:        If objCommonConfiguredLists.DicList.Count > 0 Then
550:            For Each objCommonConfiguredList In objCommonConfiguredLists.DicList.Values
560:                If objCommonConfiguredList Is Nothing Then Exit For
570:                If lngCommonListsCount = 0 Then
580:                    sep20 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
590:                    sep20.Id = "sepConfiguredListsCommon1" & strName
600:                    sep20.Caption = Replace(LANG_DESTINATION_SHAREPOINT_LISTS_FOR_TYPES, "[X]", strFolderType)
610:                    e.AddControl(sep20)
630:                End If
640:                lngCommonListsCount = lngCommonListsCount + 1
650:                strKeyConfigureList = GetKeyName(objCommonConfiguredList.ListSiteURL, objCommonConfiguredList.ListName)
660:                btnSharePointList = New AddinExpress.MSO.ADXRibbonButton(Me.components)
670:                With btnSharePointList
680:                    .Caption = "Common List - " & objCommonConfiguredList.ListName & " (" & objCommonConfiguredList.ListSiteURL & ")"
690:                    .ImageMso = "AccessListCustom"
700:                    .Id = strName & lngCommonListsCount & "Common"
710:                    .SuperTip = "*COMMON**FOLDER*" & strKeyConfigureList
720:                    .Description = Replace(Replace(LANG_PUBLISH_FOLDER_TO_SHAREPOINT_TOOLTIP, "[X]", objCommonConfiguredList.ListName), "[Y]", objCommonConfiguredList.ListSiteURL)
730:                End With
740:                AddHandler btnSharePointList.OnClick, AddressOf ExecuteListsExplorerRibbon_Folder
750:                e.AddControl(btnSharePointList)
760:            Next
780:        End If
790:    End If

800:    If dnDropDownMen.Controls.Count > 0 Then
810:        dnDropDownMen.Visible = True
820:    Else
830:        dnDropDownMen.Visible = False
840:    End If

850:    dnDropDownMen.Invalidate()


870:    ofCurrentSelectFolder = Nothing
880:    If intOutlookVersion > 14 Then ReleaseCOM(oFolExp)
890:    oFolExp = Nothing

        Exit Sub

' Logged under the item menu builder's name.
L0:
900:    Call subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon", "")
    End Sub

    ''' <summary>
    ''' Folder buttons publish in explorer mode; the "*FOLDER*" marker in the SuperTip is the only
    ''' thing that tells the publish routine this is a whole-folder publish.
    ''' </summary>
    Private Sub ExecuteListsExplorerRibbon_Folder(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        ExecuteListsRibbon(True, sender)
    End Sub

    Private Sub dnPublishToFolderM_OnCreate(sender As Object, e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToFolderM.OnCreate
        ' The prefix keeps these generated Ids distinct from those of the item Publish To menu.
        ListAllSPSitesInDropDownRibbon_Folder(e, "cmdRibbonButtonSPListTPSEMFolder", dnPublishToFolderM)
    End Sub

    Private Sub cmdOpenInSharePointM_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenInSharePointM.OnClick
        ' The explorer and inspector Open buttons share this argument-less routine.
        OpenTicketFromSharePointInWebBrowser()
    End Sub

    Private Sub cmdOpenInSharePointI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenInSharePointI.OnClick
        OpenTicketFromSharePointInWebBrowser()
    End Sub

    ''' <summary>
    ''' On Outlook quit, helper processes are ended through subKillAllTITProcesses, with errors
    ''' ignored and cleared.
    ''' </summary>
    Private Sub adxOutlookEvents_Quit(ByVal sender As Object, ByVal e As System.EventArgs) Handles adxOutlookEvents.Quit
10:     On Error Resume Next
50:     Call subKillAllTITProcesses()
70:     Err.Clear()

80:     Exit Sub

90:     Call subGlobalErrorHandler(Err, Erl, "AddinModule.Outlook_Quit", "")
    End Sub
    'Help
    Private Sub cmdHelpTopicsM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsM.OnClick
        ' Help menu handlers each call one argument-less helper.
        OpenHelpFile()
    End Sub

    Private Sub cmdVideoTourM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTourM.OnClick
        OpenVideoTour()
    End Sub

    Private Sub cmdRegisterM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdRegisterM.OnClick
        subLicenseInformation()
    End Sub

    Private Sub cmdProductPageM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdProductPageM.OnClick
        Call subVisitProductPage()
    End Sub

    Private Sub cmdAboutM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutM.OnClick
        showAboutDialog()
    End Sub

    Private Sub cmdDeleteI_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdDeleteI.OnClick
        DeleteItems_Ribbon()
    End Sub

    Private Sub cmdUpdateI_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateI.OnClick
        UpdatePublishedItemToSharePoint()
    End Sub

    Private Sub cmdUntagI_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagI.OnClick
        subEmptyPublishedTagsFromOutlookItems()
    End Sub

    Private Sub dnPublishToI_OnCreate(sender As Object, e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToI.OnCreate
        ' Same builder as the explorer menu, with False so the folder comes from the active
        ' inspector's item and clicks publish in inspector mode.
        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListI", dnPublishToI, False)
    End Sub


    Private Sub cmdCheckUpdateM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCheckUpdateM.OnClick
        ' False is passed as the upgrade check's argument from this menu button.
        subCheckUpgrade(False)
    End Sub


    ''' <summary>
    ''' When the explorer tab's visibility is re-evaluated, FolderSwitch is re-run for the active
    ''' explorer's folder, so the publish menus, captions and view state match the folder once the
    ''' tab is shown. A missing explorer or folder leaves the tab unchanged. The explorer reference
    ''' is released only for version codes above 14.
    ''' </summary>
    Private Sub TPOSExplorerMail_PropertyChanging(sender As Object, e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles TPOSExplorerMail.PropertyChanging
10:     On Error GoTo L0
        ' Declared outside the Visible check so the release step can reach it.
        Dim oExp As Object = Nothing
40:     If e.PropertyType = AddinExpress.MSO.ADXRibbonControlPropertyType.Visible Then
80:         On Error Resume Next
90:         oExp = oua.ActiveExplorer()
100:        Dim ofCurrentSelectFolder As Outlook.MAPIFolder = oExp.CurrentFolder
110:        Err.Clear()
120:        On Error GoTo L0
130:        If ofCurrentSelectFolder IsNot Nothing Then
140:            FolderSwitch(ofCurrentSelectFolder)
150:        End If
160:        ofCurrentSelectFolder = Nothing
170:        If intOutlookVersion > 14 Then ReleaseCOM(oExp)
180:        oExp = Nothing
190:    End If
200:    Exit Sub

L0:

210:    Call subGlobalErrorHandler(Err, Erl, "Toolbar.TPOSExplorerMail_PropertyChanging", "")
    End Sub

    Private Sub cmdSupportSubscriptionM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSupportSubscriptionM.OnClick
        ' Help-menu entry for the support subscription check.
        subCheckSupportSubscription()
    End Sub

    Private Sub cmdKBSiteM_OnClick(ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdKBSiteM.OnClick
        ' Help-menu entry for the knowledge base site.
        subKBSite()
    End Sub

    Private Sub cmdResetPassword_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdResetPassword.OnClick
        ' "Clear SharePoint Credential Cache" entry in the My Options menu.
        subClearUserCredentials()
    End Sub


End Class
