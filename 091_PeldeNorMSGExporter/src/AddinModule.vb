' Hosts an Outlook add-in built on Add-in Express. It declares the ribbon tabs, groups, buttons
' and menus for the Explorer and Inspector windows. Their click events are wired to export,
' settings, report, help and licensing routines kept in other modules. At startup it reads the
' global settings and stores the Outlook application, the MAPI namespace and this instance in
' shared variables. It then shows a startup form and enables that form's timer. Button visibility
' follows the shared blnEval and licensing flags, and the two dynamic Export To menus are rebuilt
' from the recent-folder list each time they open.
Imports AddinExpress.MSO
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic


#Region " Add-in Express Automation Object [auto-generated code - do not change !]"
''' <summary>
''' The Guid and ProgId attributes identify this COM class to Office. Changing either one makes it
''' register as a different add-in.
''' </summary>
<Guid("B49754DB-033F-4735-A72D-A6926D805E7B"), ProgId("MSGExporter.AddinModule")> _
Public Class AddinModule
	Inherits ADXAddinModule

    ''' <summary>
    ''' Set on the first OnRibbonBeforeCreate call, so captions and visibility are set up once even
    ''' though that event can fire for each ribbon Outlook creates.
    ''' </summary>
    Private blnRibbonLoaded As Boolean = False

#Disable Warning BC40050 ' Field contains ComVisible-types
    ''' <summary>
    ''' Each WithEvents control field below is created in InitializeComponent against the components
    ''' container. The Handles clauses further down bind to these field names, so renaming a field
    ''' means renaming its handler binding too.
    ''' </summary>
    Friend WithEvents MEOExplorer As AddinExpress.MSO.ADXRibbonTab
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents MEOInspector As AddinExpress.MSO.ADXRibbonTab
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents MEOExplorerGroup As AddinExpress.MSO.ADXRibbonGroup
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdMSGFolder As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdQuickExport As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents MEOInspectorGroup As AddinExpress.MSO.ADXRibbonGroup
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdQuickExportI As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdSep1 As AddinExpress.MSO.ADXRibbonSeparator
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdSettings As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdExportToFolder As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdSep0 As AddinExpress.MSO.ADXRibbonSeparator
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdReport As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdMappedFolders As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdAbout As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdSep2 As AddinExpress.MSO.ADXRibbonSeparator
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents dnHelpPopup As AddinExpress.MSO.ADXRibbonMenu
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdHelpPDF As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdRegisterRibbon As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdPurchaseNowRibbon As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdProductPageRibbon As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdCheckNewVersion As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdConnectToAdminSource As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents sepAdmin1 As AddinExpress.MSO.ADXRibbonMenuSeparator
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdRegisterRibbonInspector As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents dnExportToCustomFolderMenu As AddinExpress.MSO.ADXRibbonMenu
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdExportToCustomFolderI As AddinExpress.MSO.ADXRibbonMenu
#Enable Warning BC40050 ' Field contains ComVisible-types
#Disable Warning BC40050 ' Field contains ComVisible-types
    Friend WithEvents cmdSupportSubscription As AddinExpress.MSO.ADXRibbonButton
#Enable Warning BC40050 ' Field contains ComVisible-types
	''' <summary>
	''' Owns every ribbon control, including the menu buttons built at run time in
	''' ListRecentFoldersInDropDownRibbon, so all of them are disposed together with the container.
	''' </summary>
	Private components As System.ComponentModel.IContainer

	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.MEOExplorer = New AddinExpress.MSO.ADXRibbonTab(Me.components)
		Me.MEOExplorerGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
		Me.cmdMSGFolder = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdSep0 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
		Me.cmdQuickExport = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.dnExportToCustomFolderMenu = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
		Me.cmdExportToFolder = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdSep1 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
		Me.cmdReport = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdMappedFolders = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdSettings = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdSep2 = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
		Me.dnHelpPopup = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
		Me.cmdHelpPDF = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdRegisterRibbon = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdPurchaseNowRibbon = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdProductPageRibbon = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdCheckNewVersion = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdSupportSubscription = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdAbout = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.sepAdmin1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
		Me.cmdConnectToAdminSource = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.MEOInspector = New AddinExpress.MSO.ADXRibbonTab(Me.components)
		Me.MEOInspectorGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
		Me.cmdQuickExportI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdExportToCustomFolderI = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
		Me.cmdRegisterRibbonInspector = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
		'
		'MEOExplorer
		'
		Me.MEOExplorer.Caption = "Message Exporter"
		Me.MEOExplorer.Controls.Add(Me.MEOExplorerGroup)
		Me.MEOExplorer.Id = "adxRibbonTab_63037a15bd954671931c7a826ba48b5d"
		Me.MEOExplorer.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		'
		'MEOExplorerGroup
		'
		Me.MEOExplorerGroup.Caption = "Message Exporter"
		Me.MEOExplorerGroup.Controls.Add(Me.cmdMSGFolder)
		Me.MEOExplorerGroup.Controls.Add(Me.cmdSep0)
		Me.MEOExplorerGroup.Controls.Add(Me.cmdQuickExport)
		Me.MEOExplorerGroup.Controls.Add(Me.dnExportToCustomFolderMenu)
		Me.MEOExplorerGroup.Controls.Add(Me.cmdExportToFolder)
		Me.MEOExplorerGroup.Controls.Add(Me.cmdSep1)
		Me.MEOExplorerGroup.Controls.Add(Me.cmdReport)
		Me.MEOExplorerGroup.Controls.Add(Me.cmdMappedFolders)
		Me.MEOExplorerGroup.Controls.Add(Me.cmdSettings)
		Me.MEOExplorerGroup.Controls.Add(Me.cmdSep2)
		Me.MEOExplorerGroup.Controls.Add(Me.dnHelpPopup)
		Me.MEOExplorerGroup.Id = "adxRibbonGroup_f879e624c23c43ffaee4f32750c18fb7"
		Me.MEOExplorerGroup.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.MEOExplorerGroup.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		'
		'cmdMSGFolder
		'
		Me.cmdMSGFolder.Caption = "MSG Folder && Automation"
		Me.cmdMSGFolder.Id = "adxRibbonButton_49978984f79640208393c3eaf5c82cfc"
		Me.cmdMSGFolder.ImageMso = "GroupDataConnectionsEdit"
		Me.cmdMSGFolder.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdMSGFolder.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdMSGFolder.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
		'
		'cmdSep0
		'
		Me.cmdSep0.Id = "adxRibbonSeparator_fcfa0493dbfc45d28f0f941314481f9f"
		Me.cmdSep0.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		'
		'cmdQuickExport
		'
		Me.cmdQuickExport.Caption = "Quick Export"
		Me.cmdQuickExport.Id = "adxRibbonButton_bf3bac8059864420a315cb2ed2428b75"
		Me.cmdQuickExport.ImageMso = "SaveItem"
		Me.cmdQuickExport.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdQuickExport.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdQuickExport.ScreenTip = "Export selected items as MSG files to the default file folder pre-specified for " & _
	"this Outlook folder"
		Me.cmdQuickExport.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
		'
		'dnExportToCustomFolderMenu
		'
		Me.dnExportToCustomFolderMenu.Caption = "Export To..."
		Me.dnExportToCustomFolderMenu.Dynamic = True
		Me.dnExportToCustomFolderMenu.Id = "adxRibbonMenu_bb276c67301d4505a75beb248ba11336"
		Me.dnExportToCustomFolderMenu.ImageMso = "BizBarPublishToSharePoint"
		Me.dnExportToCustomFolderMenu.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.dnExportToCustomFolderMenu.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.dnExportToCustomFolderMenu.ScreenTip = "Export selected items as MSG files to a custom file folder of your choice"
		Me.dnExportToCustomFolderMenu.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
		'
		'cmdExportToFolder
		'
		Me.cmdExportToFolder.Caption = "Export All To Folder"
		Me.cmdExportToFolder.Id = "adxRibbonButton_72be3b20c9fb45e3bbb9a483e8a9b9bc"
		Me.cmdExportToFolder.ImageMso = "SharePointListRefreshSchema"
		Me.cmdExportToFolder.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdExportToFolder.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdExportToFolder.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
		'
		'cmdSep1
		'
		Me.cmdSep1.Id = "adxRibbonSeparator_f08ed870623a44a5b2b93b45f7d6c794"
		Me.cmdSep1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		'
		'cmdReport
		'
		Me.cmdReport.Caption = "Summary Report"
		Me.cmdReport.Id = "adxRibbonButton_6e54f50717db41809e957b29c17fc685"
		Me.cmdReport.ImageMso = "SignatureLineInsert"
		Me.cmdReport.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdReport.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdReport.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
		'
		'cmdMappedFolders
		'
		Me.cmdMappedFolders.Caption = "Mapped Folders Info"
		Me.cmdMappedFolders.Id = "adxRibbonButton_975a89044e0d4ea79ae7b913ef185cff"
		Me.cmdMappedFolders.ImageMso = "OpenSubsite"
		Me.cmdMappedFolders.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdMappedFolders.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdMappedFolders.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
		'
		'cmdSettings
		'
		Me.cmdSettings.Caption = "Settings..."
		Me.cmdSettings.Id = "adxRibbonButton_adecd385d5bd4b50af01dde5121fc80d"
		Me.cmdSettings.ImageMso = "ToolboxGallery"
		Me.cmdSettings.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdSettings.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdSettings.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
		'
		'cmdSep2
		'
		Me.cmdSep2.Id = "adxRibbonSeparator_743784874e234dd3a3e8a284ca6fc40d"
		Me.cmdSep2.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		'
		'dnHelpPopup
		'
		Me.dnHelpPopup.Caption = "Help"
		Me.dnHelpPopup.Controls.Add(Me.cmdHelpPDF)
		Me.dnHelpPopup.Controls.Add(Me.cmdRegisterRibbon)
		Me.dnHelpPopup.Controls.Add(Me.cmdPurchaseNowRibbon)
		Me.dnHelpPopup.Controls.Add(Me.cmdProductPageRibbon)
		Me.dnHelpPopup.Controls.Add(Me.cmdCheckNewVersion)
		Me.dnHelpPopup.Controls.Add(Me.cmdSupportSubscription)
		Me.dnHelpPopup.Controls.Add(Me.cmdAbout)
		Me.dnHelpPopup.Controls.Add(Me.sepAdmin1)
		Me.dnHelpPopup.Controls.Add(Me.cmdConnectToAdminSource)
		Me.dnHelpPopup.Id = "adxRibbonMenu_20a03bce3a974f7d93dad9f141e244a0"
		Me.dnHelpPopup.ImageMso = "Help"
		Me.dnHelpPopup.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.dnHelpPopup.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.dnHelpPopup.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
		'
		'cmdHelpPDF
		'
		Me.cmdHelpPDF.Caption = "Help Topics"
		Me.cmdHelpPDF.Id = "adxRibbonButton_423bf062c6da4554b6e47f7b420e3938"
		Me.cmdHelpPDF.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdHelpPDF.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		'
		'cmdRegisterRibbon
		'
		Me.cmdRegisterRibbon.Caption = "License Information"
		Me.cmdRegisterRibbon.Id = "adxRibbonButton_981dafaa7cc34e9f979dc49f5fc62916"
		Me.cmdRegisterRibbon.ImageMso = "NeedPassword"
		Me.cmdRegisterRibbon.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdRegisterRibbon.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		'
		'cmdPurchaseNowRibbon
		'
		Me.cmdPurchaseNowRibbon.Caption = "Purchase Now"
		Me.cmdPurchaseNowRibbon.Id = "adxRibbonButton_30c84ee858704f10ac58a312fc3725cd"
		Me.cmdPurchaseNowRibbon.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdPurchaseNowRibbon.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		'
		'cmdProductPageRibbon
		'
		Me.cmdProductPageRibbon.Caption = "Visit Home page"
		Me.cmdProductPageRibbon.Id = "adxRibbonButton_ba12b93fdb214d69bf98066199bcbfd2"
		Me.cmdProductPageRibbon.ImageMso = "HyperlinkInsert"
		Me.cmdProductPageRibbon.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdProductPageRibbon.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		'
		'cmdCheckNewVersion
		'
		Me.cmdCheckNewVersion.Caption = "Check for New Version"
		Me.cmdCheckNewVersion.Id = "adxRibbonButton_fbfd5818d06e480d88a2adbc51417d06"
		Me.cmdCheckNewVersion.ImageMso = "HyperlinkInsert"
		Me.cmdCheckNewVersion.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdCheckNewVersion.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		'
		'cmdSupportSubscription
		'
		Me.cmdSupportSubscription.Caption = "Check validity of Support Subscription"
		Me.cmdSupportSubscription.Id = "adxRibbonButton_658b9588124840caa1b93e5ff9b533ee"
		Me.cmdSupportSubscription.ImageMso = "HyperlinkInsert"
		Me.cmdSupportSubscription.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdSupportSubscription.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		'
		'cmdAbout
		'
		Me.cmdAbout.Caption = "About"
		Me.cmdAbout.Id = "adxRibbonButton_b30a3343ca7247a496b9372e03262058"
		Me.cmdAbout.ImageMso = "AlwaysMoveConversation"
		Me.cmdAbout.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdAbout.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdAbout.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
		'
		'sepAdmin1
		'
		Me.sepAdmin1.Caption = "Enterprise Feature"
		Me.sepAdmin1.Id = "adxRibbonMenuSeparator_e5c940acb8414774aa94d9102ffe1602"
		Me.sepAdmin1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		'
		'cmdConnectToAdminSource
		'
		Me.cmdConnectToAdminSource.Caption = "Connect to Admin Configured Settings Source"
		Me.cmdConnectToAdminSource.Id = "adxRibbonButton_3c32aaf9a88142f4a9b8c98f8c68fc6e"
		Me.cmdConnectToAdminSource.ImageMso = "PageMenu"
		Me.cmdConnectToAdminSource.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdConnectToAdminSource.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
		Me.cmdConnectToAdminSource.ScreenTip = "If you have an Enterprise license, connect to the admin's configured settings XML" & _
	" file (stored on a network shared folder)"
		'
		'MEOInspector
		'
		Me.MEOInspector.Caption = "Message Exporter"
		Me.MEOInspector.Controls.Add(Me.MEOInspectorGroup)
		Me.MEOInspector.Id = "adxRibbonTab_cf70b4691a0e4c2aa3cdbc47c21df9f3"
		Me.MEOInspector.Ribbons = CType(33009, AddinExpress.MSO.ADXRibbons)
		'
		'MEOInspectorGroup
		'
		Me.MEOInspectorGroup.Caption = "Message Exporter"
		Me.MEOInspectorGroup.Controls.Add(Me.cmdQuickExportI)
		Me.MEOInspectorGroup.Controls.Add(Me.cmdExportToCustomFolderI)
		Me.MEOInspectorGroup.Controls.Add(Me.cmdRegisterRibbonInspector)
		Me.MEOInspectorGroup.Id = "adxRibbonGroup_9d51247e6df445aab68f844f2df7c442"
		Me.MEOInspectorGroup.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.MEOInspectorGroup.Ribbons = CType(33009, AddinExpress.MSO.ADXRibbons)
		'
		'cmdQuickExportI
		'
		Me.cmdQuickExportI.Caption = "Quick Export"
		Me.cmdQuickExportI.Id = "adxRibbonButton_4df69eb4b9c14c7d99327ab39164b436"
		Me.cmdQuickExportI.ImageMso = "FileSave"
		Me.cmdQuickExportI.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdQuickExportI.Ribbons = CType(33009, AddinExpress.MSO.ADXRibbons)
		Me.cmdQuickExportI.ScreenTip = "Export this Outlook item as MSG file to the default pre-specified file folder"
		Me.cmdQuickExportI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
		'
		'cmdExportToCustomFolderI
		'
		Me.cmdExportToCustomFolderI.Caption = "Export To..."
		Me.cmdExportToCustomFolderI.Dynamic = True
		Me.cmdExportToCustomFolderI.Id = "adxRibbonMenu_d103befe0d754eabad201666e7b503b6"
		Me.cmdExportToCustomFolderI.ImageMso = "BizBarPublishToSharePoint"
		Me.cmdExportToCustomFolderI.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdExportToCustomFolderI.Ribbons = CType(33009, AddinExpress.MSO.ADXRibbons)
		Me.cmdExportToCustomFolderI.ScreenTip = "Export this Outlook item as MSF file to a custom file folder of your choice"
		Me.cmdExportToCustomFolderI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
		'
		'cmdRegisterRibbonInspector
		'
		Me.cmdRegisterRibbonInspector.Caption = "Register Now"
		Me.cmdRegisterRibbonInspector.Id = "adxRibbonButton_104433f7a48e4aa798fe69cb89f34e1b"
		Me.cmdRegisterRibbonInspector.ImageMso = "AdpPrimaryKey"
		Me.cmdRegisterRibbonInspector.ImageTransparentColor = System.Drawing.Color.Transparent
		Me.cmdRegisterRibbonInspector.Ribbons = CType(33009, AddinExpress.MSO.ADXRibbons)
		Me.cmdRegisterRibbonInspector.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
		Me.cmdRegisterRibbonInspector.SuperTip = "Register MSG Exporter Add-in"
		'
		'AddinModule
		'
		Me.AddinName = "PeldeNor MSG Exporter Add-in"
		Me.Description = "Export emails, appointments, tasks as MSG files from Outlook"
		Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

	End Sub

	''' <summary>
	''' Creates the container on demand if InitializeComponent has not run yet, so the base class
	''' never receives Nothing.
	''' </summary>
	Public Overrides Function GetContainer() As System.ComponentModel.IContainer
		If components Is Nothing Then components = New System.ComponentModel.Container
		GetContainer = components
	End Function

	''' <summary>
	''' Called during COM registration with the type being registered. It hands the work to Add-in
	''' Express, which registers the add-in with Office.
	''' </summary>
	<ComRegisterFunction()> _
	Public Shared Sub AddinRegister(ByVal t As Type)
		ADXAddinModule.ADXRegister(t)
	End Sub

	''' <summary>
	''' Counterpart of AddinRegister, called when the COM class is unregistered.
	''' </summary>
	<ComUnregisterFunction()> _
	Public Shared Sub AddinUnregister(ByVal t As Type)
		ADXAddinModule.ADXUnregister(t)
	End Sub

	''' <summary>
	''' Adds nothing to the base behaviour; it only forwards to the base class.
	''' </summary>
	Public Overrides Sub UninstallControls()
		MyBase.UninstallControls()
	End Sub

	''' <summary>
	''' Visual styles are enabled before InitializeComponent, so windows opened later by the add-in
	''' draw with themed controls.
	''' </summary>
	Public Sub New()
		MyBase.New()
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shadows the base property to return the typed module. The CType cast throws if the current
    ''' instance is not an AddinModule.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
			Return CType(ADXAddinModule.CurrentInstance, AddinModule)
        End Get
    End Property

    ''' <summary>
    ''' The cast holds because SupportedApps is set to Outlook only. Other modules reach Outlook
    ''' through this property or through the oua copy taken at initialization.
    ''' </summary>
    Public ReadOnly Property OutlookApp() As Microsoft.Office.Interop.Outlook._Application
        Get
			Return CType(Me.HostApplication, Microsoft.Office.Interop.Outlook._Application)
        End Get
    End Property

#End Region


    ''' <summary>
    ''' The click handlers below only forward to routines in other modules. None of them uses the
    ''' pressed argument.
    ''' </summary>
    Private Sub cmdMSGFolder_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMSGFolder.OnClick
        ThisFolderOption()
    End Sub

    Private Sub cmdQuickExport_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdQuickExport.OnClick
        QuickExportToMSG()
    End Sub

    Private Sub cmdSettings_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSettings.OnClick
        ShowSettings()
    End Sub

    ''' <summary>
    ''' The Inspector Quick Export calls the same routine as the Explorer button. It passes no
    ''' argument, so which window raised the click is not handed on.
    ''' </summary>
    Private Sub cmdQuickExportI_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdQuickExportI.OnClick
        QuickExportToMSG()
    End Sub

    '*************************************************
    'Purpose:   Initialize add-in when it is started
    '   Inputs:  ByVal sender As Object
    '            ByVal e As System.EventArgs
    '  Effects: Activates or deactivates buttons
    '*************************************************
    Private Sub AddinModule_AddinInitialize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.AddinInitialize
10:     On Error GoTo L0

20:     blnEval = True

30:     oua = OutlookApp
40:     ounCurrNameSpace = OutlookApp.GetNamespace("MAPI")

50:     objAddinInstance = CurrentInstance
55:     intOutlookVersion = OutlookVersion2(OutlookApp)

60:     objGlobalSettings = New cSettings

70:     objGlobalSettings.ReadSettings()
80:     If objGlobalSettings.strLicenseXML = "" Then
90:         subMarkItem(False)
100:    End If

110:    Exit Sub
' Every statement carries a numeric label so that Erl() can report which step failed. The handler
' passes the error text, number, that label and a routine name to the shared global error handler.
' The same pattern repeats in the routines below.
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.AddinModule_AddinInitialize")
    End Sub

    ''' <summary>
    ''' Shows the startup form as topmost first. For an enterprise setup the form's timer interval
    ''' is set to 200 ms and the form is hidden again. TopMost is then cleared and the timer enabled
    ''' last, so the timer only starts after the form's state is settled.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinStartupComplete
10:     On Error GoTo L0

20:     fSilent.TopMost = True
30:     fSilent.Show()

40:     If (IsEnterpriseSetup) Then
50:         fSilent.timerStartup.Interval = 200
60:         fSilent.Hide()
70:     End If

80:     fSilent.TopMost = False
90:     fSilent.timerStartup.Enabled = True

100:    Exit Sub
' Failures while showing the startup form are reported here, and the timer is not enabled in that
' case.
L0:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.AddinModule_AddinStartupComplete")
    End Sub

    ''' <summary>
    ''' Runs when Outlook unloads the add-in; all shutdown work is delegated to subEnd.
    ''' </summary>
    Private Sub AddinModule_AddinFinalize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinFinalize
        subEnd()
    End Sub

    '*************************************************
    'Purpose: Change toolbar when folder is changed
    '*************************************************
    Sub Reload_Folder_Switch()
10:     On Error Resume Next

        ' This routine runs under On Error Resume Next and clears Err at the end, so a caller
        ' never sees a pending error from it. Its effect is to re-apply the Explorer visibility
        ' rules and invalidate the ribbon after a folder switch.
        Dim exp As Microsoft.Office.Interop.Outlook.Explorer = Nothing

20:     exp = oua.ActiveExplorer

30:     SetExplorerButtonsLicenseVisibility()

50:     InvalidateRibbon()

70:     exp = Nothing

80:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Sets the group captions to the product name followed by fncAppVersion() in parentheses, and
    ''' sets the shorter tab captions. It then applies the Explorer visibility rules. All main-group
    ''' controls follow blnEval. Purchase Now shows only when blnEval is True and blnRegistered is
    ''' False. When both enterprise flags are True, License Information is hidden. Otherwise, when
    ''' blnEval is False, both the Help menu and that button are relabelled with LANG_REGISTER.
    ''' </summary>
    Private Sub AddinModule_OnRibbonBeforeCreate(sender As Object, ribbonId As String) Handles MyBase.OnRibbonBeforeCreate
10:     On Error GoTo L0

20:     If blnRibbonLoaded Then Exit Sub
30:     blnRibbonLoaded = True

120:    MEOExplorerGroup.Caption = "PeldeNor MSG Exporter (" & fncAppVersion() & ")"

160:    MEOInspectorGroup.Caption = "PeldeNor MSG Exporter (" & fncAppVersion() & ")"

        'Explorer group - Main tab
170:    MEOExplorer.Caption = "PeldeNor MSG Exporter"

        'Inspector group - Main tab
210:    MEOInspector.Caption = "PeldeNor MSG Exporter"

220:    SetExplorerButtonsLicenseVisibility()

230:    Exit Sub
' Errors here are logged without the module prefix the other handlers use. blnRibbonLoaded is
' already True at that point, so the setup is not retried.
L0:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "AddinModule_OnRibbonBeforeCreate")
    End Sub

    '*************************************************
    'Purpose: Add or remove buttons on Explorer toolbar if license is registered
    '*************************************************
    Private Sub SetExplorerButtonsLicenseVisibility()
10:     On Error GoTo L0

100:    cmdMSGFolder.Visible = blnEval
110:    cmdSep0.Visible = blnEval

120:    cmdQuickExport.Visible = blnEval
130:    dnExportToCustomFolderMenu.Visible = blnEval

140:    cmdExportToFolder.Visible = blnEval
150:    cmdSep1.Visible = blnEval

160:    cmdReport.Visible = blnEval
170:    cmdMappedFolders.Visible = blnEval
180:    cmdSettings.Visible = blnEval
190:    cmdSep2.Visible = blnEval

200:    cmdPurchaseNowRibbon.Visible = blnEval And Not blnRegistered


540:    If IsEnterpriseLicense And IsEnterpriseSetup Then
550:        cmdRegisterRibbon.Visible = False
590:    Else
600:        If blnEval = False Then
610:            dnHelpPopup.Caption = LANG_REGISTER
620:            cmdRegisterRibbon.Caption = LANG_REGISTER
690:        End If
700:    End If

710:    InvalidateRibbon()

720:    Exit Sub
' A failure partway through leaves the earlier Visible assignments in place. It also skips the
' final InvalidateRibbon, so Outlook keeps showing the old state.
L0:
730:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.Explorer.SetExplorerButtonsLicenseVisibility")
    End Sub

    '*************************************************
    'Purpose: Refreshes the Outlook ribbon
    '*************************************************
    Sub InvalidateRibbon()
10:     On Error GoTo L0

20:     cmdMSGFolder.Invalidate()
30:     MEOExplorer.Invalidate()
40:     If Not (MEOInspector Is Nothing) Then
50:         MEOInspector.Invalidate()
60:     End If

100:    MEOExplorerGroup.Invalidate()

140:    Exit Sub
' InvalidateRibbon invalidates the MSG Folder button, the Explorer tab and group, and the
' Inspector tab when it exists. This makes Office query those controls' Visible and Caption again.
' Property changes made before this call do not appear until it runs.
L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Addin.InvalidateRibbon")
    End Sub


    '*************************************************
    'Purpose: Describes what text is displayed to user
    'Inputs: none
    'Returns: Caption for left side of ribbon or toolbars
    'Effects: none
    '*************************************************
    Function GetMSGFolderCaption() As String
10:     If (Trim(GlobalUniqueAttachmentFolderPath)) <> "" Then
20:         GetMSGFolderCaption = "Change MSG Folder..."
30:     Else
40:         GetMSGFolderCaption = "Specify MSG Folder..."
50:     End If
    End Function ' getmsgfoldercaption

    ''' <summary>
    ''' Exports from the current context without asking for a destination on this side; everything
    ''' is done in ExportAllToFolderStart.
    ''' </summary>
    Private Sub cmdExportToFolder_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdExportToFolder.OnClick
        ExportAllToFolderStart()
    End Sub

    ''' <summary>
    ''' Opens the summary report produced by ShowSummaryReport.
    ''' </summary>
    Private Sub cmdReport_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReport.OnClick
        ShowSummaryReport()
    End Sub

    '*************************************************
    'Purpose: Fired when open MAPI folder map button is clicked on
    '*************************************************
    Private Sub cmdMappedFolders_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdMappedFolders.OnClick
        ' Shows the mapping between Outlook folders and file folders through MappedFoldersInfo.
        MappedFoldersInfo()
    End Sub

    '*************************************************
    'Purpose: Fired when about button is clicked on
    '*************************************************
    Private Sub cmdAbout_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAbout.OnClick
        ' Shows the About window.
        ShowAbout()
    End Sub

    '*************************************************
    'Purpose: Fired when help button is clicked on
    '*************************************************
    Private Sub cmdHelpPDF_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpPDF.OnClick
        ' Opens the help document through OpenHelpPDFFile.
        OpenHelpPDFFile()
    End Sub

    Private Sub cmdRegisterRibbon_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdRegisterRibbon.OnClick
        ' The same registration routine is reached from the Inspector's Register Now button.
        ShowRegister()
    End Sub

    Private Sub cmdPurchaseNowRibbon_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPurchaseNowRibbon.OnClick
        ' This button is only visible while blnEval is True and blnRegistered is False.
        ShowPurchaseNow()
    End Sub

    Private Sub cmdProductPageRibbon_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdProductPageRibbon.OnClick
        ' Opens the product home page.
        ShowHomePage()
    End Sub

    Private Sub cmdCheckNewVersion_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCheckNewVersion.OnClick
        ' Triggered by the user from the Help menu; the False argument is passed to
        ' subCheckUpgrade unchanged.
        subCheckUpgrade(False)
    End Sub

    Private Sub cmdConnectToAdminSource_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdConnectToAdminSource.OnClick
        ' Enterprise-only entry point for linking to an admin-configured settings source.
        ShowConnectToAdminSettings()
    End Sub

    ''' <summary>
    ''' Runs for each new Inspector window. The Inspector visibility rules are reapplied and the
    ''' Inspector tab invalidated, so the new window shows the current state. The export buttons are
    ''' shown when blnEval is True. Register Now is shown only when blnEval is False, the opposite
    ''' case.
    ''' </summary>
    Private Sub adxOutlookEvents_NewInspector(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.NewInspector
        SetInspectorButtonsLicenseVisibility()
        MEOInspector.Invalidate()
    End Sub

    '*************************************************
    'Purpose: Add or remove buttons on Inspector toolbar if license is registered
    '*************************************************
    Private Sub SetInspectorButtonsLicenseVisibility()
10:     On Error GoTo L0

20:     cmdQuickExportI.Visible = blnEval

30:     cmdExportToCustomFolderI.Visible = blnEval

40:     cmdRegisterRibbonInspector.Visible = Not blnEval

80:     Exit Sub
' Reports under an Explorer-style name even though only Inspector controls are set here. Search
' for this string when tracing log entries.
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.Explorer.SetInspectorButtonsLicenseVisibility")
    End Sub

    ''' <summary>
    ''' Shares ShowRegister with the Explorer License Information button, so both open the same
    ''' registration flow.
    ''' </summary>
    Private Sub cmdRegisterRibbonInspector_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdRegisterRibbonInspector.OnClick
        ShowRegister()
    End Sub

    ''' <summary>
    ''' Dynamic menus raise OnCreate each time they open, so the list always reflects the current
    ''' recent folders. The MEOE prefix keeps these generated ids apart from the Inspector menu's
    ''' ids.
    ''' </summary>
    Private Sub dnExportToCustomFolderMenu_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnExportToCustomFolderMenu.OnCreate
        ListRecentFoldersInDropDownRibbon(e, "cmdRibbonButtonMEOE")
    End Sub

    ''' <summary>
    ''' Same builder as the Explorer menu, using the MEOI prefix for the generated button ids.
    ''' </summary>
    Private Sub cmdExportToCustomFolderI_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles cmdExportToCustomFolderI.OnCreate
        ListRecentFoldersInDropDownRibbon(e, "cmdRibbonButtonMEOI")
    End Sub

    ''' <summary>
    ''' Clears the menu, then adds a fixed Choose Folder... button, a separator, and one button per
    ''' entry in dicRecentFolders. Each recent entry becomes both Caption and SuperTip, and its id
    ''' is the prefix plus a running index starting at 1. For example, three recent folders opened
    ''' from the Explorer menu give cmdRibbonButtonMEOE1, cmdRibbonButtonMEOE2 and
    ''' cmdRibbonButtonMEOE3. An empty dictionary leaves only Choose Folder... and the separator.
    ''' </summary>
    Private Sub ListRecentFoldersInDropDownRibbon(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String)
10:     On Error GoTo L0

20:     Dim objbutRecent As AddinExpress.MSO.ADXRibbonButton = Nothing

30:     Dim strRecentFolderPath As String
40:     Dim strTooltip As String
50:     e.Clear()

        'More...
60:     Dim objAdd As AddinExpress.MSO.ADXRibbonButton = Nothing

70:     objAdd = New AddinExpress.MSO.ADXRibbonButton(components)
80:     objAdd.Caption = "Choose Folder..."
90:     objAdd.Id = "adxRibbonButton_99a4fab644ba45398eb1b179adec82d3"
100:    objAdd.ImageTransparentColor = System.Drawing.Color.Transparent
110:    objAdd.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
120:    objAdd.ImageMso = "BizBarPublishToSharePoint"
130:    AddHandler objAdd.OnClick, AddressOf ExecuteCustomFolder
140:    e.AddControl(objAdd)

150:    Dim objMenuSeparator As AddinExpress.MSO.ADXRibbonMenuSeparator = Nothing

160:    objMenuSeparator = New AddinExpress.MSO.ADXRibbonMenuSeparator(components)
170:    objMenuSeparator.Id = "adxRibbonMenuSeparator_d14e9d6ddb304d8da7e99ac47e9c6298"
180:    objMenuSeparator.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)

190:    e.AddControl(objMenuSeparator)

200:    Dim intFolderIndex As Integer = 0

210:    On Error GoTo L0
220:    If objGlobalSettings.dicRecentFolders.Count > 0 Then
230:        For Each kvpItem In objGlobalSettings.dicRecentFolders
240:            intFolderIndex += 1

250:            strRecentFolderPath = kvpItem

260:            objbutRecent = New AddinExpress.MSO.ADXRibbonButton(components)

270:            With objbutRecent
280:                .Caption = kvpItem

290:                .ImageMso = "GroupDataConnectionsEdit"
300:                .Id = strName & intFolderIndex
310:                .SuperTip = strRecentFolderPath
320:                .Description = "Export the MSG files of the selected emails in the folder '" & kvpItem & "'"
                End With

330:            AddHandler objbutRecent.OnClick, AddressOf ExecuteListsExplorer

380:            e.AddControl(objbutRecent)

390:        Next
400:    End If

410:    Exit Sub
' Controls added before the failure remain in the menu, so a partial list can appear.
L0:
420:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.Explorer.ListRecentFoldersInDropDownRibbon")
    End Sub

    ''' <summary>
    ''' Recovers the target path from the clicked button's SuperTip, as stored by
    ''' ListRecentFoldersInDropDownRibbon. An empty SuperTip means no export is started. Errors are
    ''' swallowed by On Error Resume Next, including a sender that is not an ADXRibbonButton.
    ''' </summary>
    Private Sub ExecuteListsExplorer2(ByVal sender As Object)
10:     On Error Resume Next

20:     Dim strTooltip As String

30:     Dim objbutRecent As AddinExpress.MSO.ADXRibbonButton
40:     objbutRecent = sender
50:     strTooltip = objbutRecent.SuperTip

60:     If strTooltip <> "" Then

70:         ExportOutlookItemsAsMSGToCustomFolder(strTooltip)

80:     End If

90:     Err.Clear()

100:    Exit Sub
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.ExecuteListsExplorer")
    End Sub

    ''' <summary>
    ''' Handler for the Choose Folder... entry. It passes an empty path to
    ''' ExportOutlookItemsAsMSGToCustomFolder, whereas the recent-folder buttons pass their stored
    ''' path.
    ''' </summary>
    Private Sub ExecuteCustomFolder(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
10:     On Error GoTo L0

80:     ExportOutlookItemsAsMSGToCustomFolder("")

90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.ExecuteListsExplorer")
    End Sub

    ''' <summary>
    ''' Matches the OnClick signature needed by AddHandler and forwards only the sender, because the
    ''' path is read from the button itself.
    ''' </summary>
    Private Sub ExecuteListsExplorer(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        ExecuteListsExplorer2(sender)
    End Sub

    ''' <summary>
    ''' Checks the support subscription from the Help menu.
    ''' </summary>
    Private Sub cmdSupportSubscription_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSupportSubscription.OnClick
        subCheckSupportSubscription()
    End Sub
End Class
