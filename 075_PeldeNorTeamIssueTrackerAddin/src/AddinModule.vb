' Declares the Office add-in module as a COM-visible class. The Guid and ProgId attributes fix the
' class identity and programmatic name under which COM registers it, so changing either makes
' Office see a different add-in. The class derives from the Add-in Express ADXAddinModule and
' holds ribbon tabs, groups, menus, buttons and separators as WithEvents fields, which lets
' Handles clauses in any part of this partial class bind to their events. Public integer fields
' hold ribbon and context-menu placement options, and a private container holds components.
<Runtime.InteropServices.Guid("9AB757CB-3AB5-4052-BF1E-4004D2BC96BF"), Runtime.InteropServices.ProgId("TeamIssueTrackerAddin.AddinModule")>
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Friend WithEvents fields can be reached from anywhere in the assembly, and reassigning one
    ''' moves its event bindings to the new control.
    ''' </summary>
    Friend WithEvents objExplorerRibbonTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents objExplorerRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents RibbonInspectorTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents dnAdminSettingsE As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdAdminSettingsDataSourceE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnAdminSettingsSep1E As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdAdminConfigureCommonListsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdKBMappingsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnAdminSettingsSep2E As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdAdminProblemsListE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminProblemsStatusesE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminTechniciansListE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminCustomListsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminCustomFieldsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminTemplatesManagerE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnAdminSettingsSep3E As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdAdminConfigureSettingsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnPersonalOptionsE As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdTeamSettingsDataSourceE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSettingsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnAdvancedMenuSep1E As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdAutomationE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdTemplatesE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdClearCredentialsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents sepMail00E As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents cmdNewIssueE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUpdateE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAddCommentE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenTicketInSharePointE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdUntagE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnPublishToE As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents sepMail1E As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents sepMail2E As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents cmdSyncSettingsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSearchCasesE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSummaryReportsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdStatisticsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnViewsE As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents sepMail3E As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents dnHelpPopup As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdHelpTopicsE As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Typed as Object, so member access on it needs late binding, and a wrong member name fails
    ''' only at run time.
    ''' </summary>
    Private objSelectedItem As Object

    ''' <summary>
    ''' These are plain public fields with no property wrapper, so any code holding the module can
    ''' change them directly and no change logic runs.
    ''' </summary>
    Public intUseDedicatedRibbonTabExplorer As Integer
    Public intUseDedicatedRibbonTabInspector As Integer
    Public InspectorRibbonPlacement As Integer
    Public ExplorerRibbonPlacement As Integer
    Public ContextMenuOnTop As Integer

    ''' <summary>
    ''' Disposing this IContainer disposes each component added to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

End Class
