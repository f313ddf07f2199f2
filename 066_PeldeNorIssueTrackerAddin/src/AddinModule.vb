' Declares the state shared by the add-in module: ribbon tabs, groups, menus, split buttons,
' separators and buttons for Outlook, a context menu for mail items, two image lists, form items,
' an Outlook application-events object and a slot for the current selection. Every control is
' declared WithEvents, so a method anywhere in this partial class can bind to its events through a
' Handles clause, and assigning a new object to a field moves those bindings to the new object.
' The ProgId and Guid attributes fix the COM identity through which Office finds and loads the
' module, so changing either one breaks the existing registration. Inheriting ADXAddinModule gives
' the class the Add-in Express module lifecycle.
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic

Imports PeldeNor.IssueTracker.Log


Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Microsoft.SharePoint.Client
Imports PeldeNor.IssueTracker.Controls
Imports PeldeNor.IssueTracker.Requests

<ProgId("PeldeNorIssueTracker.AddinModule"), _
Guid("9AB757CB-3AB5-4052-BF1E-4114D2BC96BF")> _
Partial Public Class AddinModule
    Inherits ADXAddinModule

#Region "Ribbons"
    ''' <summary>
    ''' The explorer tab and its group contain the explorer-side controls declared after them.
    ''' </summary>
    Private WithEvents objExplorerRibbonTab As AddinExpress.MSO.ADXRibbonTab
    Private WithEvents objExplorerRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup

    Private WithEvents RibbonInspectorTab As AddinExpress.MSO.ADXRibbonTab 'Our ribbon tab on inspector

    ''' <summary>
    ''' Each ADXRibbonMenuSeparator is its own control object, so every divider inside this admin
    ''' menu needs its own field, just like the buttons it separates.
    ''' </summary>
    Private WithEvents dnAdminSettingsE As ADXRibbonMenu
    Private WithEvents cmdAdminSettingsDataSourceE As ADXRibbonButton
    Private WithEvents dnAdminSettingsSep1E As ADXRibbonMenuSeparator
    Private WithEvents cmdAdminConfigureCommonListsE As ADXRibbonButton
    Private WithEvents cmdKBMappingsE As ADXRibbonButton
    Private WithEvents dnAdminSettingsSep2E As ADXRibbonMenuSeparator
    Private WithEvents cmdAdminProblemsListE As ADXRibbonButton
    Private WithEvents cmdAdminProblemsStatusesE As ADXRibbonButton
    Private WithEvents cmdAdminTechniciansListE As ADXRibbonButton
    Private WithEvents cmdAdminCustomListsE As ADXRibbonButton
    Private WithEvents cmdAdminCustomFieldsE As ADXRibbonButton
    Private WithEvents cmdAdminTemplatesManagerE As ADXRibbonButton
    Private WithEvents dnAdminSettingsSep3E As ADXRibbonMenuSeparator
    Private WithEvents cmdAdminConfigureSettingsE As ADXRibbonButton


    Private WithEvents dnPersonalOptionsE As ADXRibbonMenu
    Private WithEvents cmdTeamSettingsDataSourceE As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents cmdSettingsE As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents dnAdvancedMenuSep1E As ADXRibbonMenuSeparator
    Private WithEvents cmdAutomationE As ADXRibbonButton
    Private WithEvents cmdTemplatesE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdClearCredentialsE As AddinExpress.MSO.ADXRibbonButton
    '----------------------------------------------------
    Private WithEvents sepMail00E As AddinExpress.MSO.ADXRibbonSeparator
    '----------------------------------------------------
    Private WithEvents cmdNewIssueE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdUpdateE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdAddCommentE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdOpenTicketInSharePointE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdUntagE As AddinExpress.MSO.ADXRibbonButton
    '----------------------------------------------------
    Private WithEvents dnPublishToE As AddinExpress.MSO.ADXRibbonMenu
    '----------------------------------------------------
    Private WithEvents sepMail1E As AddinExpress.MSO.ADXRibbonSeparator
    '----------------------------------------------------
    Private WithEvents sepMail2E As AddinExpress.MSO.ADXRibbonSeparator
    Private WithEvents cmdSyncSettingsE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdSearchCasesE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdSummaryReportsE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdStatisticsE As AddinExpress.MSO.ADXRibbonButton
    '----------------------------------------------------
    Private WithEvents dnViewsE As AddinExpress.MSO.ADXRibbonMenu
    '----------------------------------------------------
    Private WithEvents sepMail3E As AddinExpress.MSO.ADXRibbonSeparator
    '----------------------------------------------------
    Private WithEvents dnHelpPopup As AddinExpress.MSO.ADXRibbonMenu
    Private WithEvents cmdHelpTopicsE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdRegisterE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdVideoTourE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdProductPageE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdAboutE As AddinExpress.MSO.ADXRibbonButton

    '----------------------------------------------------
    Private WithEvents il16 As System.Windows.Forms.ImageList
    Private WithEvents il32 As System.Windows.Forms.ImageList

    '----------------------------------------------------
    Private WithEvents RibbonInspectorTabGroup As ADXRibbonGroup

    ''' <summary>
    ''' These inspector controls mirror the explorer buttons with the E suffix. They are separate
    ''' objects, so enabling or relabeling one leaves its mirror unchanged.
    ''' </summary>
    Private WithEvents cmdNewIssueI As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents dnPublishToI As AddinExpress.MSO.ADXRibbonMenu
    Private WithEvents cmdUpdateI As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdAddCommentI As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdOpenTicketInSharePointI As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdUntagI As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdNewKBI As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdConvertToKBI As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdReplyWithKBI As AddinExpress.MSO.ADXRibbonButton

    ''' <summary>
    ''' The application-level events object delivers Outlook events to this class through
    ''' WithEvents.
    ''' </summary>
    Private WithEvents adxOutlookEvents As ADXOutlookAppEvents

    ''' <summary>
    ''' At class level, Dim is the same as Private. The field is typed Object, so it can hold any
    ''' kind of Outlook item, and members are resolved on it at run time.
    ''' </summary>
    Dim objSelectedItem As Object


    Private WithEvents cmdReplyToCallerE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdReplyToCallerI As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdCheckUpdate As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents cmdSLA As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdCompaniesListE As AddinExpress.MSO.ADXRibbonButton

#End Region

#Region "Forms"

    Private WithEvents FM As ADXOlFormsManager
    ''' <summary>
    ''' Each ADXOlFormsCollectionItem describes one embedded Outlook form and the places where it
    ''' appears.
    ''' </summary>
    Private WithEvents KBForm As AddinExpress.OL.ADXOlFormsCollectionItem
    Private WithEvents TicketForm As AddinExpress.OL.ADXOlFormsCollectionItem
#End Region

#Region "Emails Ribbons"
    Private WithEvents cmdOtherActionsE As AddinExpress.MSO.ADXRibbonMenu
    Private WithEvents cmdOpenTicketIDToEditE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdOpenKBIDToEditE As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents cmdAddToTicketE As AddinExpress.MSO.ADXRibbonMenu
    Private WithEvents cmdAddToTicketViaSearchE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdAddToTicketIDE As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents cmdAddToTicketI As AddinExpress.MSO.ADXRibbonMenu
    Private WithEvents cmdAddToTicketViaSearchI As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdAddToTicketIDI As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents ddNavigateTo As AddinExpress.MSO.ADXRibbonMenu
    Private WithEvents cmdDraftFolderTickets As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdDraftFolderKB As AddinExpress.MSO.ADXRibbonButton


    Private WithEvents sepMail4E As AddinExpress.MSO.ADXRibbonSeparator


    ''' <summary>
    ''' A split button keeps its drop-down in a separate ADXRibbonMenu. The menu declared next to
    ''' this one supplies that drop-down, as AdxRibbonMenu2 sits next to cmdEditMenuI.
    ''' </summary>
    Private WithEvents cmdEditMenuE As AddinExpress.MSO.ADXRibbonSplitButton
    Private WithEvents AdxRibbonMenu1 As AddinExpress.MSO.ADXRibbonMenu
    Private WithEvents cmdResolvedE As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents cmdViewE As AddinExpress.MSO.ADXRibbonMenu

    ''' <summary>
    ''' The same split-button pattern applies here: cmdKBMenuDrops is the drop-down menu that sits
    ''' beside the KB split button.
    ''' </summary>
    Private WithEvents cmdKBMenuE As AddinExpress.MSO.ADXRibbonSplitButton
    Private WithEvents cmdKBMenuDrops As AddinExpress.MSO.ADXRibbonMenu

    Private WithEvents cmdNewKBE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdConvertToKBE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdReplyWithKBE As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents cmdRejectE As AddinExpress.MSO.ADXRibbonButton
#End Region

#Region "Tickets/KB Inspectors Ribbons"
    Private WithEvents cmdEditMenuI As AddinExpress.MSO.ADXRibbonSplitButton
    Private WithEvents AdxRibbonMenu2 As AddinExpress.MSO.ADXRibbonMenu
    Private WithEvents cmdResolvedI As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdRejectI As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents cmdKBSiteE As AddinExpress.MSO.ADXRibbonButton
#End Region


#Region "Contextual Menu on Emails"
    ''' <summary>
    ''' The context menu adds entries to a right-click menu on mail items. The controls after it
    ''' mirror the explorer and inspector ribbons and are grouped by the two separators.
    ''' </summary>
    Private WithEvents TITContextMail As AddinExpress.MSO.ADXRibbonContextMenu
    Private WithEvents cmdSepContext1 As AddinExpress.MSO.ADXRibbonMenuSeparator

    Private WithEvents dnPublishToC As AddinExpress.MSO.ADXRibbonMenu
    Private WithEvents cmdAddToTicketC As AddinExpress.MSO.ADXRibbonMenu
    Private WithEvents cmdAddToTicketViaSearchC As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdAddToTicketIDC As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents cmdUpdateC As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdAddCommentC As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdReplyToCallerC As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents cmdOpenTicketInSharePointC As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdUntagC As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents cmdResolvedC As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdRejectC As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdSepContext2 As AddinExpress.MSO.ADXRibbonMenuSeparator

    Private WithEvents cmdConvertToKBC As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents cmdReplyWithKBC As AddinExpress.MSO.ADXRibbonButton
#End Region

#Region "Support Terms"
    Private WithEvents dnAdminSettingsSep6E As AddinExpress.MSO.ADXRibbonMenuSeparator
    ''' <summary>
    ''' These EE buttons are separate from cmdSearchCasesE, cmdSummaryReportsE and cmdStatisticsE. A
    ''' ribbon control object has one place in the ribbon, so showing a command in two places takes
    ''' two objects and two Handles entries.
    ''' </summary>
    Private WithEvents cmdSearchCasesEE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdSummaryReportsEE As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents cmdStatisticsEE As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents cmdSupportSubscriptionE As AddinExpress.MSO.ADXRibbonButton

    Private WithEvents dnAdminSettingsSep0E As AddinExpress.MSO.ADXRibbonMenuSeparator
#End Region

#Region "New"
    ''' <summary>
    ''' The New split button, like the others, keeps its drop-down items in the separate menu
    ''' declared next to it.
    ''' </summary>
    Private WithEvents cmdNewE As AddinExpress.MSO.ADXRibbonSplitButton
    Private WithEvents cmdNewEMenu As AddinExpress.MSO.ADXRibbonMenu
#End Region


    Private WithEvents cmdSepContext3 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Private WithEvents cmdOutgoingAccounts As AddinExpress.MSO.ADXRibbonButton

#Region "Ticket Lists Ribbons"
    ''' <summary>
    ''' The ticket-lists menu is declared on its own, so its contents can be filled or changed
    ''' without touching the fixed buttons.
    ''' </summary>
    Private WithEvents dnTicketLists As AddinExpress.MSO.ADXRibbonMenu
#End Region

    Private WithEvents cmdGroupAlerts As AddinExpress.MSO.ADXRibbonButton

    ''' <summary>
    ''' Components added to this container can be disposed together when the module is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer


End Class
