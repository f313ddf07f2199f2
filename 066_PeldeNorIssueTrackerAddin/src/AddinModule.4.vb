' Wires an Outlook add-in built on Add-in Express into COM registration, then keeps its ribbon and
' command bar controls in step with what the user does in Outlook. When the explorer selection
' changes, the selection-change handler picks one of three display paths: HideAll when nothing is
' selected, ShowMultipleItemsMode for a multi-item selection, or ShowFields for a single item.
' Button clicks are routed in one of two ways: list buttons forward a list name to
' PublishItems_Ribbon, and view buttons switch the current folder's view. The view handlers record
' the chosen view in SelectedViewID, and GetSelectedViewImage reads it back to put the check mark
' on the active view when the views menu is redrawn.
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.IssueTrackerHelper

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Public ContextMenuOnTop As Integer = 1

    ''' <summary>
    ''' Creates the container the first time it is asked for, and returns that same instance on
    ''' later calls, so designer components always have one container to join.
    ''' </summary>
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        If components Is Nothing Then
            components = New System.ComponentModel.Container()
        End If
        Return components
    End Function

    ''' <summary>
    ''' COM registration calls this with the type being registered, and Add-in Express writes the
    ''' entries Office needs to find and load the add-in.
    ''' </summary>
    <ComRegisterFunction()> _
     Public Shared Sub AddinRegister(ByVal t As Type)
        AddinExpress.MSO.ADXAddinModule.ADXRegister(t)
    End Sub

    ''' <summary>
    ''' Called when COM unregistration runs, and removes what AddinRegister added through the
    ''' matching Add-in Express call.
    ''' </summary>
    <ComUnregisterFunction()> _
    Public Shared Sub AddinUnregister(ByVal t As Type)
        AddinExpress.MSO.ADXAddinModule.ADXUnregister(t)
    End Sub

    Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

    ''' <summary>
    ''' Visual styles must be turned on before any Windows Forms control is created, so this call
    ''' comes before InitializeComponent.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Hides the base property so callers get a typed AddinModule. The base instance is converted
    ''' implicitly, so this works only when the running module is this class.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            Return AddinExpress.MSO.ADXAddinModule.CurrentInstance
        End Get
    End Property

    ''' <summary>
    ''' Exposes the host application typed as the Outlook application interface, because this add-in
    ''' runs inside Outlook.
    ''' </summary>
    Public ReadOnly Property OutlookApp() As Outlook._Application
        Get
            Return HostApplication
        End Get
    End Property

    Private Sub adxOutlookEvents_ExplorerSelectionChange(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerSelectionChange
10:     On Error GoTo adxOutlookEvents_ExplorerSelectionChange_Error

20:     Dim blnValidFolder As Boolean = False
30:     On Error Resume Next

40:     Dim strExplorerFolderPath As String = ""
50:     strExplorerFolderPath = explorer.CurrentFolder.FolderPath

60:     Err.Clear()
70:     On Error GoTo adxOutlookEvents_ExplorerSelectionChange_Error

80:     Select Case strExplorerFolderPath
            ' The match is an exact comparison against the two draft folder paths, so in those
            ' folders the selection never changes the buttons.
            Case strTicketDraftFolderPath, strKBDraftFolderPath
                'do not show in draft folders
90:             blnValidFolder = False
100:
            ' Every other path counts as valid, including the empty path produced when the folder
            ' could not be read.
            Case Else
110:            blnValidFolder = True
120:
        End Select

130:    If blnValidFolder = True Then
140:        Dim strNEWSelectedItemID As String = ""
150:        Dim strOLDSelectedItemID As String = ""
160:        On Error Resume Next

170:        If Me.objSelectedItem IsNot Nothing Then
180:            strOLDSelectedItemID = Me.objSelectedItem.EntryID
190:
            End If

200:        Me.objSelectedItem = GetCurrentSelectedItemExplorer(True)

210:        If objSelectedItem IsNot Nothing Then
220:            If Not TypeOf Me.objSelectedItem Is Outlook.Selection Then
230:                strNEWSelectedItemID = Me.objSelectedItem.EntryID
240:
                End If
250:
            End If

260:        If strOLDSelectedItemID = strNEWSelectedItemID And strNEWSelectedItemID <> "" Then Exit Sub

270:        Err.Clear()
280:        On Error Resume Next

290:        If Me.objSelectedItem Is Nothing Then
300:            HideAll()
310:
            Else
                ' A multi-item selection switches to multi-item mode only when its Count is above
                ' zero. An empty Selection leaves the buttons as they were.
                If TypeOf Me.objSelectedItem Is Outlook.Selection Then
320:                If Me.objSelectedItem.Count > 0 Then
330:                    ShowMultipleItemsMode()
340:
                    End If
350:
                Else
360:                ShowFields(Me.objSelectedItem)
370:
                End If
            End If
380:
        End If

390:    ReleaseCOM(objSelectedItem)
400:    Exit Sub
' Reports the error to the global handler with Erl, the last numeric line label reached, so the
' report shows which step failed.
adxOutlookEvents_ExplorerSelectionChange_Error:
410:    subGlobalErrorHandler(Err, Erl, "Addin.SelectionChange", "")
    End Sub

    ''' <summary>
    ''' Turns the admin controls on or off according to admin mode, then assigns a localized caption
    ''' to each explorer, inspector and context-menu control. It is meant to run before those
    ''' controls are shown, so that users see translated text.
    ''' </summary>
    Private Sub SetExplorerButtonsLicenseVisibility()

10:     On Error GoTo SetExplorerButtonsLicenseVisibility_Error


50:     If mIsAdminMode.AdminMode Then
70:         cmdTeamSettingsDataSourceE.Visible = False
90:         dnAdminSettingsE.Visible = True
100:
        Else
120:        dnAdminSettingsE.Visible = False
130:
        End If


140:    dnAdminSettingsE.Caption = LANG_TEAM_SETTINGS

160:    dnPersonalOptionsE.Caption = LANG_MY_OPTIONS
190:    dnPublishToE.Caption = LANG_RAISE_TICKET_IN
200:    dnPublishToC.Caption = LANG_RAISE_TICKET_IN
210:    dnPublishToC.SuperTip = LANG_RAISE_TO_TT
230:    dnPublishToE.SuperTip = LANG_RAISE_TO_TT

250:    cmdAdminConfigureCommonListsE.Caption = LANG_CONFIGURE_TICKET_LISTS
280:    cmdKBMappingsE.Caption = LANG_CONFIGURE_KB_LIST
300:    cmdAdminProblemsListE.Caption = LANG_PROBLEMS_LIST
320:    cmdAdminProblemsStatusesE.Caption = LANG_STATUSES_LIST
340:    cmdAdminTechniciansListE.Caption = LANG_TECHNICIANS_LIST
350:    cmdCompaniesListE.Caption = LANG_COMPANIES_LIST
360:    cmdSLA.Caption = LANG_SERVICE_LEVEL_AGREEMENTS
370:    cmdOtherActionsE.Caption = LANG_EDIT_ITEM
380:    cmdOpenTicketIDToEditE.Caption = LANG_ENTER_TICKET_NUMBER_TO_EDIT
390:    cmdOpenKBIDToEditE.Caption = LANG_ENTER_KB_NUMBER_TO_EDIT
400:    cmdVideoTourE.Caption = LANG_VIDEO_TOUR
430:    cmdAddToTicketViaSearchI.Caption = LANG_THROUGH_SEARCH
440:    cmdAddToTicketIDI.Caption = LANG_THROUGH_ID
450:    cmdAddToTicketViaSearchE.Caption = LANG_THROUGH_SEARCH
460:    cmdAddToTicketIDE.Caption = LANG_THROUGH_ID
470:    cmdAddToTicketViaSearchC.Caption = LANG_THROUGH_SEARCH
480:    cmdAddToTicketIDC.Caption = LANG_THROUGH_ID

490:    ddNavigateTo.Caption = LANG_DRAFT_FOLDER
500:    cmdDraftFolderTickets.Caption = LANG_TICKETS
510:    cmdDraftFolderKB.Caption = LANG_KB_ARTICLES
530:    cmdAdminCustomListsE.Caption = LANG_CUSTOM_LISTS
570:    cmdAdminCustomFieldsE.Caption = LANG_CUSTOM_FIELDS
590:    cmdAdminTemplatesManagerE.Caption = LANG_TEMPLATES_MANAGER
610:    cmdAdminConfigureSettingsE.Caption = LANG_ADVANCED_OPTIONS
630:    cmdTeamSettingsDataSourceE.Caption = LANG_ADMIN_SETTINGS_DATA_SOURCE
640:    cmdAdminSettingsDataSourceE.Caption = LANG_ADMIN_SETTINGS_DATA_SOURCE
660:    cmdSettingsE.Caption = LANG_MY_PREFERENCES
670:    cmdOutgoingAccounts.Caption = CONST_OUTGOING_ACCOUNTS
        ' This line has no numeric label, so an error raised here is reported with Erl 670, the
        ' label of the line before it.
        cmdGroupAlerts.Caption = LANG_GROUP_ALERTS
700:    cmdAutomationE.Caption = LANG_TICKETS_AUTOMATION
720:    cmdTemplatesE.Caption = LANG_REPLY_TEMPLATES
740:    cmdClearCredentialsE.Caption = LANG_CLEAR_CREDENTIALS

750:    cmdViewE.Caption = LANG_VIEW
760:    cmdKBMenuE.Caption = LANG_REPLY_WITH_KB

780:    cmdNewIssueE.Caption = LANG_NEW_EMPTY_TICKET
800:    dnPublishToE.Caption = LANG_RAISE_TICKET_IN
810:    dnPublishToC.Caption = LANG_RAISE_TICKET_IN

830:    cmdNewKBE.Caption = LANG_NEW_KB

850:    cmdConvertToKBE.Caption = LANG_CONVERT_TO_KB
860:    cmdConvertToKBC.Caption = LANG_CONVERT_TO_KB
870:    cmdReplyWithKBC.Caption = LANG_REPLY_WITH_KB

880:    cmdNewE.Caption = LANG_NEW & " ..."

900:    cmdReplyWithKBE.Caption = LANG_REPLY_WITH_KB
910:    cmdSyncSettingsE.Caption = LANG_SYNC_SETTINGS

930:    cmdAddToTicketE.Caption = LANG_ADD_TO_TICKET
940:    cmdAddToTicketC.Caption = LANG_ADD_TO_TICKET

960:    cmdSearchCasesE.Caption = LANG_TICKET_DASHBOARD
970:    cmdSearchCasesEE.Caption = LANG_TICKET_DASHBOARD

980:    cmdSummaryReportsE.Caption = LANG_SUMMARY_REPORTS
990:    cmdSummaryReportsEE.Caption = LANG_SUMMARY_REPORTS

1010:   cmdStatisticsE.Caption = LANG_OLAP_STATISTICS
1020:   cmdStatisticsEE.Caption = LANG_OLAP_STATISTICS

1030:   dnViewsE.Caption = LANG_CURRENT_VEW

1040:   dnHelpPopup.Caption = LANG_HELP
1050:   cmdHelpTopicsE.Caption = LANG_HELP_TOPICS
1060:   cmdRegisterE.Caption = LANG_LICENSE_INFORMATION
1070:   cmdVideoTourE.Caption = LANG_VIDEO_TOUR
1080:   cmdProductPageE.Caption = LANG_VISIT_PAGE
1090:   cmdAboutE.Caption = LANG_ABOUT
1100:   cmdCheckUpdate.Caption = LANG_CHECK_UPDATE

1170:   cmdSupportSubscriptionE.Caption = LANG_CHECK_SUPPORT_SUBSCRIPTION
1180:   cmdKBSiteE.Caption = LANG_KNOWLEDGE_BASE

1190:   dnAdminSettingsSep0E.Caption = LANG_GLOBAL_SETTINGS_REPOSITORY & "..."
        ' Each separator caption gets "..." added to the end. These unlabelled lines report Erl
        ' 1190 if they fail.
        dnAdminSettingsSep1E.Caption = LANG_LINK_SHAREPOINT_LISTS & "..."
        dnAdminSettingsSep2E.Caption = LANG_CUSTOMIZE_FIELDS_DROPDOWNS & "..."
        dnAdminSettingsSep3E.Caption = LANG_CUSTOMIZE_SETTINGS & "..."
        dnAdminSettingsSep6E.Caption = LANG_REPORTS_STATISTICS & "..."

1200:   Exit Sub
SetExplorerButtonsLicenseVisibility_Error:
1210:   subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.SetExplorerButtonsLicenseVisibility", "")
    End Sub

    ''' <summary>
    ''' Returns the check image name only for the view that matches SelectedViewID. With
    ''' SelectedViewID "Open", a view named "Open" gives "AcceptTask" and a view named "Closed"
    ''' gives "". While SelectedViewID is empty, no view gets the check.
    ''' </summary>
    Public Function GetSelectedViewImage(ViewName As String) As String

10:     On Error GoTo GetSelectedViewImage_Error

20:     If ViewName = SelectedViewID And SelectedViewID <> "" Then
30:         GetSelectedViewImage = "AcceptTask"
40:
        Else
50:         GetSelectedViewImage = ""
60:
        End If

70:     Exit Function
' If an error is raised before the result is assigned, the function returns Nothing.
GetSelectedViewImage_Error:
80:     subGlobalErrorHandler(Err, Erl, "Addin.GetSelectedViewImage", "")

    End Function

    ''' <summary>
    ''' Ribbon click handler for list buttons in the explorer. The control and pressed arguments are
    ''' ignored, and it forwards with the explorer flag set to True.
    ''' </summary>
    Private Sub ExecuteListsExplorerRibbon(sender As Object, control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        ExecuteListsExplorer(True, sender)
    End Sub

    ''' <summary>
    ''' The inspector counterpart: it forwards the same way with the explorer flag set to False.
    ''' </summary>
    Private Sub ExecuteListsInspectorRibbon(sender As Object, control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        ExecuteListsExplorer(False, sender)
    End Sub

    ''' <summary>
    ''' The list name comes from the button's SuperTip. Under Resume Next, a sender that is not a
    ''' ribbon button leaves the name as Nothing, and VB treats Nothing as equal to "", so nothing
    ''' is published.
    ''' </summary>
    Private Sub ExecuteListsExplorer(blnExplorer As Boolean, sender As Object)

10:     On Error Resume Next

20:     Dim objCommand As ADXRibbonButton
30:     Dim strListName As String

        objCommand = sender
40:     strListName = objCommand.SuperTip


50:     If strListName <> "" Then
60:         PublishItems_Ribbon(blnExplorer, strListName)
70:
        End If
80:     Err.Clear()
90:     Exit Sub
100:    subGlobalErrorHandler(Err, Erl, "Addin.ExecuteListsExplorer", "")
    End Sub

    ''' <summary>
    ''' Command bar list buttons in the explorer carry their list name in Tag, so this routes to the
    ''' Tag-reading handler with the explorer flag set to True.
    ''' </summary>
    Private Sub ExecuteListsCommandBarExplorer(sender As Object)
        ExecuteListsInspector(True, sender)
    End Sub

    ''' <summary>
    ''' The same routing for command bar buttons in the inspector, with the explorer flag set to
    ''' False.
    ''' </summary>
    Private Sub ExecuteListsCommandBarInspector(sender As Object)
        ExecuteListsInspector(False, sender)
    End Sub

    ''' <summary>
    ''' Behaves like ExecuteListsExplorer, except that the list name is read from the command bar
    ''' button's Tag rather than from a SuperTip.
    ''' </summary>
    Private Sub ExecuteListsInspector(blnExplorer As Boolean, sender As Object)

10:     On Error Resume Next

20:     Dim objCommand As ADXCommandBarButton
30:     Dim strListName As String

        objCommand = sender
40:     strListName = objCommand.Tag


50:     If strListName <> "" Then
60:         PublishItems_Ribbon(blnExplorer, strListName)
70:
        End If
80:     Err.Clear()
90:     Exit Sub
100:    subGlobalErrorHandler(Err, Erl, "Addin.ExecuteListsInspector", "")
    End Sub

    ''' <summary>
    ''' Works out the kind of view from substrings of the button Id. Draft ticket, draft KB and
    ''' defined views are loaded through mViews.LoadView, using the button Description as the view
    ''' name. Any other button applies its Caption directly as the Outlook view name. The check
    ''' image is then cleared from every button in the views menu, set on the clicked button, and
    ''' the menu is invalidated so Office redraws it.
    ''' </summary>
    Private Sub ExecuteView(sender As Object, control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
10:     On Error GoTo ExecuteView_Error
20:     Dim objCommand As ADXRibbonButton
        objCommand = sender
30:     Dim myItem As Object = Nothing
        ' myItem is declared as Object, so the CurrentView assignment below is late-bound.
        Dim myFolder As Outlook.MAPIFolder

40:     myItem = oua.ActiveExplorer

50:     myFolder = myItem.CurrentFolder

60:     If myFolder IsNot Nothing Then

70:         If objCommand IsNot Nothing Then

80:             Dim strViewName As String = objCommand.Description


90:             If InStr(objCommand.Id, "cmdTicketDraftView") > 0 Then
                    'load special view
100:                mViews.LoadView(myFolder, strViewName, mViews.enFolderViewType.DraftTicket)
110:
                ElseIf InStr(objCommand.Id, "cmdKBDraftView") > 0 Then
                    'load special view
120:                mViews.LoadView(myFolder, strViewName, mViews.enFolderViewType.DraftKB)
130:
                ElseIf InStr(objCommand.Id, "cmdDefinedView") > 0 Then
                    'load defined view
140:                mViews.LoadView(myFolder, strViewName, mViews.enFolderViewType.Generic)
150:
                Else
                    'set custom view name
160:                strViewName = objCommand.Caption

170:                myItem.CurrentView = strViewName
180:
                End If
190:
200:            If dnViewsE.Controls.Count > 0 Then
                    'clear others check buttons
210:                For Each objTempCommand As ADXRibbonButton In dnViewsE.Controls
220:                    objTempCommand.ImageMso = ""
230:
                    Next
240:
                End If

250:            objCommand.ImageMso = "AcceptTask"
                ' SelectedViewID holds the Description for views loaded through mViews and the
                ' Caption for plain views. This is the value GetSelectedViewImage compares
                ' against.
                SelectedViewID = strViewName
260:            dnViewsE.Invalidate()
270:
            End If
        End If


290:    myFolder = Nothing

300:    If intOutlookVersion > 14 Then
            ' The explorer's COM reference is released explicitly only when intOutlookVersion is
            ' above 14. Otherwise the reference is just set to Nothing.
            ReleaseCOM(myItem)
        End If
310:    myItem = Nothing
320:    Exit Sub
ExecuteView_Error:
330:    subGlobalErrorHandler(Err, Erl, "Addin.ExecuteView", "")
    End Sub


    ''' <summary>
    ''' Command bar version of view switching. The view name always comes from Tag. There is no
    ''' per-button check reset here: it sets SelectedViewID and invalidates the views menu, leaving
    ''' GetSelectedViewImage to mark the active view.
    ''' </summary>
    Private Sub ExecuteViewCommandBar(sender As Object)

10:     On Error GoTo ExecuteViewCommandBar_Error

20:     Dim objCommand As ADXCommandBarButton
        objCommand = sender

30:     Dim myFolder As Outlook.MAPIFolder = Nothing

40:     Dim myItem As Outlook.Explorer = Nothing

50:     myItem = oua.ActiveExplorer

60:     myFolder = myItem.CurrentFolder


70:     If InStr(objCommand.Id, "cmdTicketDraftView") > 0 Then
            'load special view
80:         mViews.LoadView(myFolder, objCommand.Tag, mViews.enFolderViewType.DraftTicket)
90:
        ElseIf InStr(objCommand.Id, "cmdTicketDraftView") > 0 Then
            'load special view
100:        mViews.LoadView(myFolder, objCommand.Tag, mViews.enFolderViewType.DraftKB)
110:
        ElseIf InStr(objCommand.Id, "cmdDefinedView") > 0 Then

120:        mViews.LoadView(myFolder, objCommand.Tag, mViews.enFolderViewType.Generic)
130:
        Else
140:        myItem.CurrentView = objCommand.Tag
150:
        End If

        ' Unlike the ribbon handler, this records the selected view even when the current folder
        ' is Nothing.
        SelectedViewID = objCommand.Tag
160:    dnViewsE.Invalidate()

170:    If intOutlookVersion > 14 Then
            ReleaseCOM(myItem)
        End If
180:    myItem = Nothing
200:    myFolder = Nothing
210:    objCommand = Nothing
220:    Exit Sub
ExecuteViewCommandBar_Error:
230:    subGlobalErrorHandler(Err, Erl, "Addin.ExecuteViewCommandBar", "")
    End Sub

    ''' <summary>
    ''' Used when nothing is selected: it hides the ticket, update, KB and publish controls, then
    ''' invalidates the explorer ribbon tab so Office re-reads their visibility.
    ''' </summary>
    Private Sub HideAll()

10:     On Error GoTo HideAll_Error

20:     cmdAddToTicketE.Visible = False
30:     cmdAddToTicketC.Visible = False
40:     cmdAddCommentC.Visible = False
50:     cmdEditMenuE.Visible = False
60:     cmdUpdateE.Visible = False
70:     cmdUpdateC.Visible = False
80:     cmdUntagE.Visible = False
90:     dnPublishToE.Visible = False
100:    cmdKBMenuE.Visible = False
110:    sepMail2E.Visible = False
120:    dnPublishToC.Visible = False

130:    cmdConvertToKBC.Visible = False
140:    cmdReplyWithKBC.Visible = False

150:    objExplorerRibbonTab.Invalidate()
160:    Exit Sub
HideAll_Error:
170:    subGlobalErrorHandler(Err, Erl, "Addin.HideAll", "")
    End Sub

    ''' <summary>
    ''' For a multi-item selection, the update buttons are hidden because they work on one item, and
    ''' add-to-ticket is shown. Every other control keeps its previous state.
    ''' </summary>
    Private Sub ShowMultipleItemsMode()

10:     On Error GoTo ShowMultipleItemsMode_Error
30:     cmdUpdateE.Visible = False
40:     cmdUpdateC.Visible = False
70:     cmdAddToTicketE.Visible = True

90:     objExplorerRibbonTab.Invalidate()
100:    Exit Sub
ShowMultipleItemsMode_Error:
110:    subGlobalErrorHandler(Err, Erl, "Addin.ShowMultipleItemsMode", "")
    End Sub

End Class
