' Part of an Outlook add-in module built on Add-in Express. It supplies the component container,
' the COM registration hooks and a typed accessor for the host Outlook application. It reacts to
' Explorer selection changes by hiding the add-in's display or switching it to multi-item or
' single-item mode. It also sets localized captions on ribbon and command bar controls, toggles
' the admin-only controls, and routes clicks on ribbon list buttons to a publish routine through
' the target text stored in each button's SuperTip. The selection handler keeps the current
' selection in the shared field objSelectedItem and compares EntryIDs between events to skip
' redundant refreshes.
Imports Microsoft.Office.Core
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices

Imports PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.TeamIssueTrackerHelper.modErrorHandling
Imports PeldeNor.TeamIssueTrackerHelper.mRedemption
Imports PeldeNor.TeamIssueTrackerHelper.mCommonStatic
Imports PeldeNor.TeamIssueTrackerHelper.mLanguages

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule


#Region "Public Properties"


    'Objects


#End Region

#Region "AddinModule Overrides"

    ''' <summary>
    ''' Creates the container lazily on the first call, so every later call returns the same
    ''' instance.
    ''' </summary>
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        If components Is Nothing Then
            components = New System.ComponentModel.Container()
        End If
        Return components
    End Function


    ''' <summary>
    ''' The runtime calls this during COM registration of the assembly, and the work is handed to
    ''' the Add-in Express base with the registered type.
    ''' </summary>
    <ComRegisterFunctionAttribute()> _
    Public Shared Sub AddinRegister(ByVal t As Type)
        AddinExpress.MSO.ADXAddinModule.ADXRegister(t)
    End Sub

    ''' <summary>
    ''' This is the matching hook for COM unregistration, and it likewise delegates to the base
    ''' class.
    ''' </summary>
    <ComUnregisterFunctionAttribute()> _
    Public Shared Sub AddinUnregister(ByVal t As Type)

        AddinExpress.MSO.ADXAddinModule.ADXUnregister(t)
    End Sub


    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Visual styles are enabled before InitializeComponent so that controls created from then on
    ''' are drawn with them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        System.Windows.Forms.Application.EnableVisualStyles()
        'This call is required by the auto-generated setup.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' This hides the base property so callers get the AddinModule type directly; the cast fails if
    ''' the running instance is some other module type.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            Return CType(AddinExpress.MSO.ADXAddinModule.CurrentInstance, AddinModule)
        End Get
    End Property
    'The outlook application object.
    Public ReadOnly Property OutlookApp() As Microsoft.Office.Interop.Outlook._Application
        Get
            ' The generic host application object is cast to Outlook's application interface, so
            ' this is only valid when the add-in is hosted by Outlook.
            Return CType(HostApplication(),  _
                Microsoft.Office.Interop.Outlook._Application)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Refreshes the add-in display when the Explorer selection changes, unless the current folder
    ''' is one of the two draft folders.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerSelectionChange(ByVal sender As System.Object, ByVal explorer As System.Object) Handles adxOutlookEvents.ExplorerSelectionChange

        ' Only errors raised before the switch to Resume Next further down reach Block_Err; after
        ' that switch, errors are skipped silently.
        On Error GoTo Block_Err

        Dim blnProcessFurther As Boolean = False

        ' The folder path is compared exactly against the ticket and KB draft folder paths; a
        ' match skips all display changes, but ReleaseCOM below still runs.
        Select Case explorer.CurrentFolder.FolderPath
            Case strTicketDraftFolderPath, strKBDraftFolderPath
                blnProcessFurther = False
            Case Else
                blnProcessFurther = True
        End Select
        If blnProcessFurther Then

            Dim strSelectedItemNow As String = ""

            Dim strSelectedItemBefore As String = ""
            On Error Resume Next
            ' The previous item's EntryID must be read before objSelectedItem is replaced with the
            ' new selection.
            If objSelectedItem IsNot Nothing Then strSelectedItemBefore = objSelectedItem.EntryID
            'If item already selected
            objSelectedItem = mMain.GetCurrentSelectedItemExplorer(True)
            If objSelectedItem IsNot Nothing Then
                ' A multi-item Selection object has no single EntryID, so strSelectedItemNow stays
                ' "" for it.
                If TypeOf objSelectedItem Is Microsoft.Office.Interop.Outlook.Selection = False Then strSelectedItemNow = objSelectedItem.EntryID
            End If

            ' The handler exits early only when the same non-empty EntryID is selected twice. For
            ' example, reselecting one mail item gives equal IDs and exits, while two successive
            ' multi-selections both give "" and so still refresh.
            If strSelectedItemBefore = strSelectedItemNow And strSelectedItemNow <> "" Then
                Exit Sub
            Else
                Err.Clear()
                On Error Resume Next
                ' There are four outcomes: no selection hides everything, a non-empty Selection
                ' shows multi-item mode, an empty Selection changes nothing, and any single object
                ' is passed to ShowFields.
                If objSelectedItem Is Nothing Then
                    Me.HideAll()

                ElseIf TypeOf objSelectedItem Is Microsoft.Office.Interop.Outlook.Selection = True Then
                    ' more than 1 item is selected
                    If objSelectedItem.Count > 0 Then
                        Me.ShowMultipleItemsMode()
                    End If
                Else
                    ' folder or list selected (not item)
                    Me.ShowFields(objSelectedItem)
                End If
            End If
        End If
        ReleaseCOM(objSelectedItem)

        Exit Sub
Block_Err:
        subGlobalErrorHandler(Err, Erl, "Addin.SelectionChange", "")
    End Sub
    ''' <summary>
    ''' Fills the publish popup, sets admin visibility from AdminMode and assigns captions from the
    ''' LANG_ values.
    ''' </summary>
    Private Sub SetExplorerButtonsLicenseVisibility()
        On Error GoTo Block_Err
        ' The SharePoint site entries are added only while the popup is empty, so repeated calls
        ' do not duplicate them.
        If dnPublishTo.Controls.Count = 0 Then Call ListAllSPSitesInCommandBarPopup(dnPublishTo, "cmdCommandButtonSPListE", True)

        ' In admin mode the team data-source buttons are hidden and the admin menus are shown.
        ' Outside admin mode only the admin menus are hidden, and the visibility of the
        ' data-source buttons is left as it was.
        If mCommonCodes.AdminMode Then
            cmdTeamSettingsDataSource.Visible = False
            cmdTeamSettingsDataSourceE.Visible = False
            cmdAdministratorPopup.Visible = True
            dnAdminSettingsE.Visible = True
        Else
            cmdAdministratorPopup.Visible = False
            dnAdminSettingsE.Visible = False
        End If

        ' Several controls share each caption, so a new variant of a control needs the same
        ' assignment here to keep the labels consistent.
        dnAdminSettingsE.Caption = LANG_TEAM_SETTINGS
        cmdAdministratorPopup.Caption = LANG_TEAM_SETTINGS
        dnPersonalOptionsE.Caption = LANG_MY_OPTIONS
        cmdPersonalPopup.Caption = LANG_MY_OPTIONS

        dnPublishTo.Caption = LANG_RAISE_TICKET_IN
        dnPublishToE.Caption = LANG_RAISE_TICKET_IN
        dnPublishToC.Caption = LANG_RAISE_TICKET_IN
        dnPublishToC.SuperTip = LANG_RAISE_TO_TT
        dnPublishTo.TooltipText = LANG_RAISE_TO_TT
        dnPublishToE.SuperTip = LANG_RAISE_TO_TT

        cmdAdminSettingsDataSource.Caption = LANG_ADMIN_SETTINGS_DATA_SOURCE
        cmdAdminConfigureCommonListsE.Caption = LANG_CONFIGURE_TICKET_LISTS
        cmdAdminConfigureLists.Caption = LANG_CONFIGURE_TICKET_LISTS
        cmdKBMappings.Caption = LANG_CONFIGURE_KB_LIST
        cmdKBMappingsE.Caption = LANG_CONFIGURE_KB_LIST
        cmdAdminProblemsList.Caption = LANG_PROBLEMS_LIST
        cmdAdminProblemsListE.Caption = LANG_PROBLEMS_LIST
        cmdAdminProblemsStatuses.Caption = LANG_STATUSES_LIST
        cmdAdminProblemsStatusesE.Caption = LANG_STATUSES_LIST
        cmdAdminTechniciansList.Caption = LANG_TECHNICIANS_LIST
        cmdAdminTechniciansListE.Caption = LANG_TECHNICIANS_LIST

        cmdCompaniesListE.Caption = LANG_COMPANIES_LIST
        cmdSLA.Caption = LANG_SERVICE_LEVEL_AGREEMENTS
        cmdOtherActionsE.Caption = LANG_EDIT_ITEM
        cmdOpenTicketIDToEditE.Caption = LANG_ENTER_TICKET_NUMBER_TO_EDIT
        cmdOpenKBIDToEditE.Caption = LANG_ENTER_KB_NUMBER_TO_EDIT
        cmdVideoTourE.Caption = LANG_VIDEO_TOUR
        cmdCompaniesList.Caption = LANG_COMPANIES_LIST
        cmdSLACB.Caption = LANG_SERVICE_LEVEL_AGREEMENTS

        cmdAddToTicketViaSearchI.Caption = LANG_THROUGH_SEARCH
        cmdAddToTicketIDI.Caption = LANG_THROUGH_ID
        cmdAddToTicketViaSearchE.Caption = LANG_THROUGH_SEARCH
        cmdAddToTicketIDE.Caption = LANG_THROUGH_ID
        cmdAddToTicketViaSearchC.Caption = LANG_THROUGH_SEARCH
        cmdAddToTicketIDC.Caption = LANG_THROUGH_ID

        ddNavigateTo.Caption = LANG_DRAFT_FOLDER
        cmdDraftFolderTickets.Caption = LANG_TICKETS
        cmdDraftFolderKB.Caption = LANG_KB_ARTICLES

        cmdAdminCustomLists.Caption = LANG_CUSTOM_LISTS
        cmdAdminCustomListsE.Caption = LANG_CUSTOM_LISTS
        cmdAdminParentChildFieldsE.Caption = LANG_CUSTOM_LISTS_PARENT_CHILD
        cmdAdminParentChildFields.Caption = LANG_CUSTOM_LISTS_PARENT_CHILD

        cmdAdminCustomFields.Caption = LANG_CUSTOM_FIELDS
        cmdAdminCustomFieldsE.Caption = LANG_CUSTOM_FIELDS
        cmdAdminTemplatesManager.Caption = LANG_TEMPLATES_MANAGER
        cmdAdminTemplatesManagerE.Caption = LANG_TEMPLATES_MANAGER
        cmdAdminConfigureSettings.Caption = LANG_ADVANCED_OPTIONS
        cmdAdminConfigureSettingsE.Caption = LANG_ADVANCED_OPTIONS

        cmdTeamSettingsDataSource.Caption = LANG_ADMIN_SETTINGS_DATA_SOURCE
        cmdTeamSettingsDataSourceE.Caption = LANG_ADMIN_SETTINGS_DATA_SOURCE
        cmdAdminSettingsDataSourceE.Caption = LANG_ADMIN_SETTINGS_DATA_SOURCE
        cmdSettings.Caption = LANG_MY_PREFERENCES
        cmdSettingsE.Caption = LANG_MY_PREFERENCES
        cmdOutgoingAccounts.Caption = CONST_OUTGOING_ACCOUNTS
        cmdOutgoingAccountsC.Caption = CONST_OUTGOING_ACCOUNTS
        cmdAutomation.Caption = LANG_TICKETS_AUTOMATION
        cmdAutomationE.Caption = LANG_TICKETS_AUTOMATION
        cmdTemplates.Caption = LANG_REPLY_TEMPLATES
        cmdTemplatesE.Caption = LANG_REPLY_TEMPLATES
        cmdClearCredentials.Caption = LANG_CLEAR_CREDENTIALS
        cmdClearCredentialsE.Caption = LANG_CLEAR_CREDENTIALS
        cmdViewE.Caption = LANG_VIEW
        cmdKBMenuE.Caption = LANG_REPLY_WITH_KB

        cmdNewIssue.Caption = LANG_NEW_EMPTY_TICKET
        cmdNewIssueE.Caption = LANG_NEW_EMPTY_TICKET
        dnPublishTo.Caption = LANG_RAISE_TICKET_IN
        dnPublishToE.Caption = LANG_RAISE_TICKET_IN
        dnPublishToC.Caption = LANG_RAISE_TICKET_IN
        cmdNewKB.Caption = LANG_NEW_KB
        cmdNewKBE.Caption = LANG_NEW_KB
        cmdConvertToKB.Caption = LANG_CONVERT_TO_KB
        cmdConvertToKBE.Caption = LANG_CONVERT_TO_KB
        cmdConvertToKBC.Caption = LANG_CONVERT_TO_KB
        cmdReplyWithKBC.Caption = LANG_REPLY_WITH_KB
        ' The " ..." suffix is appended to the translated word at run time rather than stored in
        ' the language value.
        cmdNewE.Caption = LANG_NEW & " ..."
        cmdReplyWithKB.Caption = LANG_REPLY_WITH_KB
        cmdReplyWithKBE.Caption = LANG_REPLY_WITH_KB
        cmdSyncSettingsE.Caption = LANG_SYNC_SETTINGS
        cmdAddToIssue.Caption = LANG_ADD_TO_TICKET
        cmdAddToTicketE.Caption = LANG_ADD_TO_TICKET
        cmdAddToTicketC.Caption = LANG_ADD_TO_TICKET
        ' The caption is composed from two language values joined by "/". If LANG_SEARCH were
        ' "Search" and LANG_MY_TICKETS were "My Tickets", the button would read "Search/My
        ' Tickets".
        cmdSearchCases.Caption = LANG_SEARCH & "/" & LANG_MY_TICKETS
        cmdSearchCasesE.Caption = LANG_SEARCH & "/" & LANG_MY_TICKETS
        cmdSearchCasesEE.Caption = LANG_SEARCH_TICKETS
        cmdSummaryReportsE.Caption = LANG_SUMMARY_REPORTS
        cmdSummaryReportsEE.Caption = LANG_SUMMARY_REPORTS
        cmdStatistics.Caption = LANG_OLAP_STATISTICS
        cmdStatisticsE.Caption = LANG_OLAP_STATISTICS
        cmdStatisticsEE.Caption = LANG_OLAP_STATISTICS
        dnViewsE.Caption = LANG_CURRENT_VEW
        dnHelpPopup.Caption = LANG_HELP
        cmdHelpTopicsE.Caption = LANG_HELP_TOPICS
        cmdRegisterE.Caption = LANG_LICENSE_INFORMATION
        cmdVideoTourE.Caption = LANG_VIDEO_TOUR
        cmdProductPageE.Caption = LANG_VISIT_PAGE
        cmdAboutE.Caption = LANG_ABOUT
        cmdCheckUpdate.Caption = LANG_CHECK_UPDATE

        cmdHelpTopics.Caption = LANG_HELP_TOPICS
        cmdVideoTour.Caption = LANG_VIDEO_TOUR
        cmdRegister.Caption = LANG_LICENSE_INFORMATION
        cmdPurchaseNow.Caption = LANG_PURCHASE_LICENSE
        cmdProductPage.Caption = LANG_VISIT_PAGE
        cmdAbout.Caption = LANG_ABOUT
        cmdSupportSubscriptionE.Caption = LANG_CHECK_SUPPORT_SUBSCRIPTION

        cmdKBSiteE.Caption = LANG_KNOWLEDGE_BASE


        ' These group captions get a "..." suffix appended to their language values.
        dnAdminSettingsSep0E.Caption = LANG_GLOBAL_SETTINGS_REPOSITORY & "..."
        dnAdminSettingsSep1E.Caption = LANG_LINK_SHAREPOINT_LISTS & "..."
        dnAdminSettingsSep2E.Caption = LANG_CUSTOMIZE_FIELDS_DROPDOWNS & "..."
        dnAdminSettingsSep3E.Caption = LANG_CUSTOMIZE_SETTINGS & "..."
        dnAdminSettingsSep6E.Caption = LANG_REPORTS_STATISTICS & "..."
        Exit Sub
Block_Err:
        subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.SetExplorerButtonsLicenseVisibility", "")
    End Sub


    ''' <summary>
    ''' Returns the image name for the particular view name
    ''' </summary>
    Public Function GetSelectedViewImage(ByVal ViewName As String) As String
        On Error GoTo Block_Err

        ' Returns "AcceptTask" only for the view matching a non-empty SelectedViewID. For example,
        ' if both ViewName and SelectedViewID are "", the guard yields "", so no view is marked
        ' while none is selected.
        If ViewName = SelectedViewID And SelectedViewID <> "" Then
            GetSelectedViewImage = "AcceptTask"
        Else
            GetSelectedViewImage = ""
        End If
        Exit Function
Block_Err:
        subGlobalErrorHandler(Err, Erl, "Addin.GetSelectedViewImage", "")
    End Function

    ''' <summary>
    ''' The explorer and inspector ribbon callbacks differ only in the blnExplorer flag; the control
    ''' and pressed arguments are ignored.
    ''' </summary>
    Private Sub ExecuteListsExplorerRibbon(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        ExecuteListsExplorer(True, sender)
    End Sub

    Private Sub ExecuteListsInspectorRibbon(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        ExecuteListsExplorer(False, sender)
    End Sub

    Private Sub ExecuteListsExplorer(ByVal blnExplorer As Boolean, ByVal sender As Object)
        'Action for listed item of a command button
        On Error Resume Next
        Dim strTag As String
        ' The SuperTip text doubles as the publish target. If sender is not a ribbon button,
        ' Resume Next leaves strTag as Nothing, which VB compares equal to "", so nothing is
        ' published.
        Dim ADXbuttonX As AddinExpress.MSO.ADXRibbonButton = sender
        strTag = ADXbuttonX.SuperTip

        If strTag <> "" Then
            Call mMain.PublishItems_Ribbon(blnExplorer, strTag)
        End If
        ' The error state is cleared so that a skipped error does not remain in Err for the
        ' caller.
        Err.Clear()
        Exit Sub
Block_Err:
        subGlobalErrorHandler(Err, Erl, "Addin.ExecuteListsExplorer", "")
    End Sub
    ''' <summary>
    ''' The command bar handlers pass True for the explorer and False for the inspector, mirroring
    ''' the ribbon callbacks above.
    ''' </summary>
    Private Sub ExecuteListsCommandBarExplorer(ByVal sender As Object)
        ExecuteListsInspector(True, sender)
    End Sub

    Private Sub ExecuteListsCommandBarInspector(ByVal sender As Object)
        ExecuteListsInspector(False, sender)
    End Sub

End Class
