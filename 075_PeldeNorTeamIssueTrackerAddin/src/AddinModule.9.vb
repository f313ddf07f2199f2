' Builds the Outlook ribbon's views drop-down from the active explorer's current folder, and
' routes every ribbon and command bar click in the add-in to the shared routine behind it.
' ListAllViewsInDropDownRibbon empties the dynamic menu and adds a fixed set of view buttons
' chosen by the folder path. It then appends one button for each folder view not already a key in
' mViews.objViewList.dicList, and every button is wired to ExecuteView. Most commands come as
' pairs or triples of handlers, OnClick ones with a control and pressed flag and Click ones with
' only a sender, which all call the same routine with the same arguments. InvalidateRibbon clears
' objSelectedItem, recomputes the shown fields through Explorer_Selection_Show and asks Office to
' refresh the tabs and publish drop-downs. Errors in these routines go to subGlobalErrorHandler
' with a fixed context name.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports PeldeNor.TeamIssueTrackerHelper

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Rebuilds the views menu in e each time it opens, and strName is the prefix for the ids of
    ''' the appended folder views. For example, with strName "cmdView" and two folder views missing
    ''' from the dictionary, the new buttons get the ids "cmdView1" and "cmdView2". The counter only
    ''' grows when a button is added, so these ids are always contiguous whatever the number of
    ''' skipped views.
    ''' </summary>
    Private Sub ListAllViewsInDropDownRibbon(ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs,
                                             ByVal strName As String)
        ' Any error outside the Resume Next block jumps to L0 and is reported there. The cleanup
        ' at the end of the routine is then skipped, so COM references are left to the runtime.
        On Error GoTo L0

        Dim objView As Outlook.View = Nothing
        Dim intViewCount As Integer = 0

        Dim objFolder As Outlook.MAPIFolder = Nothing
        Dim objExplorer As Outlook.Explorer = Nothing

        Dim btnAdd As AddinExpress.MSO.ADXRibbonButton = Nothing

        ' Starts from an empty control list so that reopening the menu does not stack a second
        ' copy of every button on the first.
        e.Clear()

        ' With Resume Next, a missing explorer or a failure reading CurrentFolder leaves objFolder
        ' as Nothing instead of aborting. The If below then skips the whole build, and the menu
        ' stays empty after the Clear above.
        On Error Resume Next
        objExplorer = oua.ActiveExplorer
        objFolder = objExplorer.CurrentFolder

        ' Clears any error raised by the two lookups, so it cannot reach the handler or later Err
        ' checks once error trapping is back on.
        Err.Clear()

        On Error GoTo L0

        If objFolder IsNot Nothing Then
            Dim strFolderPath As String = ""
            strFolderPath = objFolder.FolderPath
            ' Compares the folder's full path text with the two stored draft folder paths. Case
            ' branches are tried in order, so if both stored paths were equal only the ticket
            ' draft buttons would appear. Every other folder, including one whose path only
            ' differs in letter case, falls to Case Else.
            Select Case strFolderPath
                Case strTicketDraftFolderPath
                    ' Adds seven fixed ticket draft views. The variable names skip 02, but the ids
                    ' run from cmdTicketDraftView1 to cmdTicketDraftView7. All buttons share
                    ' ExecuteView as their click handler, so each Id must stay unique within the
                    ' menu. Caption is localized text from mLanguages, while Description repeats
                    ' the exact string passed to GetSelectedViewImage. When a view is renamed,
                    ' both literals have to change together.
                    Dim btnLeadList01 As New AddinExpress.MSO.ADXRibbonButton
                    Dim btnLeadList03 As New AddinExpress.MSO.ADXRibbonButton
                    Dim btnLeadList04 As New AddinExpress.MSO.ADXRibbonButton
                    Dim btnLeadList05 As New AddinExpress.MSO.ADXRibbonButton
                    Dim btnLeadList06 As New AddinExpress.MSO.ADXRibbonButton
                    Dim btnLeadList07 As New AddinExpress.MSO.ADXRibbonButton
                    Dim btnLeadList08 As New AddinExpress.MSO.ADXRibbonButton
                    With btnLeadList01
                        .Id = "cmdTicketDraftView1"
                        .ImageMso = GetSelectedViewImage("Assigned To")
                        .Caption = mLanguages.LANG_VIEW_TICKET_ASSIGNED_TO_DESC
                        .Description = "Assigned To"
                        AddHandler btnLeadList01.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList01)
                    End With
                    With btnLeadList03
                        .Id = "cmdTicketDraftView2"
                        .ImageMso = GetSelectedViewImage("Categories and Types")
                        .Caption = mLanguages.LANG_VIEW_TICKET_CATEGORIES_TYPES_DESC
                        .Description = "Categories and Types"
                        AddHandler btnLeadList03.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList03)
                    End With
                    With btnLeadList04
                        .Id = "cmdTicketDraftView3"
                        .ImageMso = GetSelectedViewImage("Companies")
                        .Caption = mLanguages.LANG_VIEW_TICKET_COMPANIES_DESC
                        .Description = "Companies"
                        AddHandler btnLeadList04.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList04)
                    End With
                    With btnLeadList05
                        .Id = "cmdTicketDraftView4"
                        .ImageMso = GetSelectedViewImage("Service Levels")
                        .Caption = mLanguages.LANG_VIEW_TICKET_SLAS_DESC
                        .Description = "Service Levels"
                        AddHandler btnLeadList05.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList05)
                    End With
                    With btnLeadList06
                        .Id = "cmdTicketDraftView5"
                        .ImageMso = GetSelectedViewImage("SharePoint Lists")
                        .Caption = mLanguages.LANG_VIEW_TICKET_SHAREPOINT_LISTS_DESC
                        .Description = "SharePoint Lists"
                        AddHandler btnLeadList06.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList06)
                    End With
                    With btnLeadList07
                        .Id = "cmdTicketDraftView6"
                        .ImageMso = GetSelectedViewImage("Ticket ID")
                        .Caption = mLanguages.LANG_VIEW_TICKET_ID_DESC
                        .Description = "Ticket ID"
                        AddHandler btnLeadList07.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList07)
                    End With
                    With btnLeadList08
                        .Id = "cmdTicketDraftView7"
                        .ImageMso = GetSelectedViewImage("Ticket Status")
                        .Caption = mLanguages.LANG_VIEW_TICKET_STATUS_DESC
                        .Description = "Ticket Status"
                        AddHandler btnLeadList08.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList08)
                    End With
                ' Adds three fixed knowledge base draft views with the ids cmdKBDraftView1 to
                ' cmdKBDraftView3. The variable names jump by two, but the ids stay consecutive.
                ' The "Categories and Types" string is the same one used by the ticket branch, so
                ' both branches ask GetSelectedViewImage for the same name.
                Case strKBDraftFolderPath
                    Dim btnLeadList11 As New AddinExpress.MSO.ADXRibbonButton
                    Dim btnLeadList13 As New AddinExpress.MSO.ADXRibbonButton
                    Dim btnLeadList15 As New AddinExpress.MSO.ADXRibbonButton
                    With btnLeadList11
                        .Id = "cmdKBDraftView1"
                        .ImageMso = GetSelectedViewImage("Authors")
                        .Caption = mLanguages.LANG_VIEW_KB_AUTHORS_DESC
                        .Description = "Authors"
                        AddHandler btnLeadList11.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList11)
                    End With
                    With btnLeadList13
                        .Id = "cmdKBDraftView2"
                        .ImageMso = GetSelectedViewImage("Categories and Types")
                        .Caption = mLanguages.LANG_VIEW_KB_CATEGORIES_TYPES_DESC
                        .Description = "Categories and Types"
                        AddHandler btnLeadList13.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList13)
                    End With
                    With btnLeadList15
                        .Id = "cmdKBDraftView3"
                        .ImageMso = GetSelectedViewImage("KB Articles ID")
                        .Caption = mLanguages.LANG_VIEW_KB_ID_DESC
                        .Description = "KB Articles ID"
                        AddHandler btnLeadList15.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList15)
                    End With
                ' Any other folder gets four fixed mail views with the ids cmdDefinedView1 to
                ' cmdDefinedView4. Their Description strings are the view names passed to
                ' GetSelectedViewImage.
                Case Else
                    Dim btnLeadList01 As New AddinExpress.MSO.ADXRibbonButton
                    Dim btnLeadList02 As New AddinExpress.MSO.ADXRibbonButton
                    Dim btnLeadList03 As New AddinExpress.MSO.ADXRibbonButton
                    Dim btnLeadList04 As New AddinExpress.MSO.ADXRibbonButton
                    With btnLeadList01
                        .Id = "cmdDefinedView1"
                        .ImageMso = GetSelectedViewImage("Mails with SharePoint Ticket ID")
                        .Caption = mLanguages.LANG_VIEW_ID_DESC
                        .Description = "Mails with SharePoint Ticket ID"
                        AddHandler btnLeadList01.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList01)
                    End With
                    With btnLeadList02
                        .Id = "cmdDefinedView2"
                        .ImageMso = GetSelectedViewImage("Mails grouped by SharePoint Ticket List")
                        .Caption = mLanguages.LANG_VIEW_LIST_DESC
                        .Description = "Mails grouped by SharePoint Ticket List"
                        AddHandler btnLeadList02.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList02)
                    End With
                    With btnLeadList03
                        .Id = "cmdDefinedView3"
                        .ImageMso = GetSelectedViewImage("Mails grouped by SharePoint Ticket Site")
                        .Caption = mLanguages.LANG_VIEW_SITE_DESC
                        .Description = "Mails grouped by SharePoint Ticket Site"
                        AddHandler btnLeadList03.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList03)
                    End With
                    With btnLeadList04
                        .Id = "cmdDefinedView4"
                        .ImageMso = GetSelectedViewImage("Mails grouped by SharePoint Ticket Site and List")
                        .Caption = mLanguages.LANG_VIEW_SITE_LIST_DESC
                        .Description = "Mails grouped by SharePoint Ticket Site and List"
                        AddHandler btnLeadList04.OnClick, AddressOf ExecuteView
                        e.AddControl(btnLeadList04)
                    End With
            End Select
            ' Appends the folder's own views after the fixed buttons, in the order Folder.Views
            ' returns them. A view whose name is already a key in mViews.objViewList.dicList gets
            ' no button. A view that is not a key in it appears even if a fixed button above uses
            ' the same label.
            For Each objView In objFolder.Views
                If Not mViews.objViewList.dicList.ContainsKey(objView.Name) Then
                    intViewCount = intViewCount + 1
                    btnAdd = New AddinExpress.MSO.ADXRibbonButton
                    With btnAdd
                        ' The Id is built only from strName and the running count. A caller that
                        ' passes the same strName for two menus shown at the same time would
                        ' produce clashing ids. These buttons get no Description, unlike the fixed
                        ' ones above.
                        .Id = strName & CStr(intViewCount)
                        .ImageMso = GetSelectedViewImage(objView.Name)
                        'added 25032014 - v6.1.8244
                        .Caption = objView.Name
                        'end add
                        AddHandler btnAdd.OnClick, AddressOf ExecuteView
                        e.AddControl(btnAdd)
                    End With
                End If
            Next
            ' Drops the loop variable's last reference once the enumeration is done.
            objView = Nothing
        End If
        ' Only the explorer goes through ReleaseCOM, and only when intOutlookVersion is above 14.
        ' At 14 or below, and for the folder in every case, the reference is just set to Nothing
        ' for the runtime to collect.
        If intOutlookVersion > 14 Then
            ReleaseCOM(objExplorer)
        End If
        objExplorer = Nothing
        objFolder = Nothing
        btnAdd = Nothing
        ' Ends the normal path before the L0 label, so a successful run never reaches the error
        ' report.
        Exit Sub
L0:
        ' Passes Err, Erl and a fixed context string to the shared reporter, which lets the log
        ' tell this routine apart from others using the same handler.
        subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllViewsInDropDownRibbon", "")
    End Sub

#Region "Admin Group"
    ''' <summary>
    ''' Each admin section has an OnClick handler with control and pressed arguments and a Click
    ''' handler with only a sender. Both call subLoadSection with the same eAdminSections value, so
    ''' a change to one section's behaviour must be made in both handlers. The pressed flag is
    ''' ignored.
    ''' </summary>
    Private Sub cmdAdminSettingsDataSourceE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminSettingsDataSourceE.OnClick
        subLoadSection(eAdminSections.SharePointSettingsList)
    End Sub

    Private Sub cmdAdminSettingsDataSource_Click(ByVal sender As System.Object) Handles cmdAdminSettingsDataSource.Click
        subLoadSection(eAdminSections.SharePointSettingsList)
    End Sub

    ''' <summary>
    ''' Unlike the other admin entries, the configure lists commands open subShowMappingDialog
    ''' directly rather than loading a section.
    ''' </summary>
    Private Sub cmdAdminConfigureLists_Click(ByVal sender As System.Object) Handles cmdAdminConfigureLists.Click
        subShowMappingDialog()
    End Sub

    Private Sub cmdAdminConfigureCommonListsE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureCommonListsE.OnClick
        subShowMappingDialog()
    End Sub

    Private Sub cmdKBMappingsE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdKBMappingsE.OnClick
        subLoadSection(eAdminSections.MappingKB)
    End Sub

    Private Sub cmdKBMappings_Click(ByVal sender As System.Object) Handles cmdKBMappings.Click
        subLoadSection(eAdminSections.MappingKB)
    End Sub

    ''' <summary>
    ''' The enum member names are used exactly as they are declared, including StausesList for the
    ''' statuses section.
    ''' </summary>
    Private Sub cmdAdminProblemsList_Click(ByVal sender As System.Object) Handles cmdAdminProblemsList.Click
        subLoadSection(eAdminSections.ProblemsList)
    End Sub

    Private Sub cmdAdminProblemsListE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminProblemsListE.OnClick
        subLoadSection(eAdminSections.ProblemsList)
    End Sub

    Private Sub cmdAdminProblemsStatusesE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminProblemsStatusesE.OnClick
        subLoadSection(eAdminSections.StausesList)
    End Sub

    Private Sub cmdAdminProblemsStatuses_Click(ByVal sender As System.Object) Handles cmdAdminProblemsStatuses.Click
        subLoadSection(eAdminSections.StausesList)
    End Sub

    Private Sub cmdAdminTechniciansList_Click(ByVal sender As System.Object) Handles cmdAdminTechniciansList.Click
        subLoadSection(eAdminSections.TechniciansList)
    End Sub

    Private Sub cmdAdminTechniciansListE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminTechniciansListE.OnClick
        subLoadSection(eAdminSections.TechniciansList)
    End Sub

    Private Sub cmdAdminCustomListsE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminCustomListsE.OnClick
        subLoadSection(eAdminSections.CustomLists)
    End Sub

    Private Sub cmdAdminCustomLists_Click(ByVal sender As System.Object) Handles cmdAdminCustomLists.Click
        subLoadSection(eAdminSections.CustomLists)
    End Sub

    Private Sub cmdAdminCustomFields_Click(ByVal sender As System.Object) Handles cmdAdminCustomFields.Click
        subLoadSection(eAdminSections.CustomFields)
    End Sub

    Private Sub cmdAdminCustomFieldsE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminCustomFieldsE.OnClick
        subLoadSection(eAdminSections.CustomFields)
    End Sub

    Private Sub cmdAdminTemplatesManagerE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminTemplatesManagerE.OnClick
        subLoadSection(eAdminSections.TemplatesManager)
    End Sub

    Private Sub cmdAdminTemplatesManager_Click(ByVal sender As System.Object) Handles cmdAdminTemplatesManager.Click
        subLoadSection(eAdminSections.TemplatesManager)
    End Sub

    Private Sub cmdAdminConfigureSettings_Click(ByVal sender As System.Object) Handles cmdAdminConfigureSettings.Click
        subLoadSection(eAdminSections.OtherSettings)
    End Sub

    Private Sub cmdAdminConfigureSettingsE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureSettingsE.OnClick
        subLoadSection(eAdminSections.OtherSettings)
    End Sub
#End Region

#Region "Settings Group"
    ''' <summary>
    ''' Connection, sync mode and reply templates go through LoadTeamDataSourcePanel with an
    ''' eAdminSections value. Preferences, automation and clearing credentials each call their own
    ''' routine.
    ''' </summary>
    Private Sub cmdTeamSettingsDataSourceE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTeamSettingsDataSourceE.OnClick
        LoadTeamDataSourcePanel(eAdminSections.ClientSettingsConnection)
    End Sub

    Private Sub cmdTeamSettingsDataSource_Click(ByVal sender As System.Object) Handles cmdTeamSettingsDataSource.Click
        LoadTeamDataSourcePanel(eAdminSections.ClientSettingsConnection)
    End Sub

    Private Sub cmdSyncTeamSettings_Click(ByVal sender As System.Object) Handles cmdSyncTeamSettings.Click
        LoadTeamDataSourcePanel(eAdminSections.SyncMode)
    End Sub

    Private Sub cmdSyncSettingsE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSyncSettingsE.OnClick
        LoadTeamDataSourcePanel(eAdminSections.SyncMode)
    End Sub

    Private Sub cmdSettingsE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSettingsE.OnClick
        showMyLocalPreferences()
    End Sub

    Private Sub cmdSettings_Click(ByVal sender As System.Object) Handles cmdSettings.Click
        showMyLocalPreferences()
    End Sub

    Private Sub cmdAutomationE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAutomationE.OnClick
        subShowAutomationDialog()
    End Sub

    Private Sub cmdAutomation_Click(ByVal sender As System.Object) Handles cmdAutomation.Click
        subShowAutomationDialog()
    End Sub

    Private Sub cmdTemplates_Click(ByVal sender As System.Object) Handles cmdTemplates.Click
        LoadTeamDataSourcePanel(eAdminSections.ReplyTemplates)
    End Sub

    Private Sub cmdTemplatesE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTemplatesE.OnClick
        LoadTeamDataSourcePanel(eAdminSections.ReplyTemplates)
    End Sub

    ''' <summary>
    ''' Both clear credentials handlers call subClearUserCredentials directly, with no confirmation
    ''' step in this class.
    ''' </summary>
    Private Sub cmdClearCredentialsE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdClearCredentialsE.OnClick
        subClearUserCredentials()
    End Sub

    Private Sub cmdClearCredentials_Click(ByVal sender As System.Object) Handles cmdClearCredentials.Click
        subClearUserCredentials()
    End Sub
#End Region
#Region "Edit Group"
    ''' <summary>
    ''' Edit commands come in up to three variants, plain Click, E and C, and every one in this
    ''' region passes True to its shared routine. The inspector group at the end passes False to
    ''' UpdatePublishedItemToSharePoint, so the flag separates the two callers.
    ''' </summary>
    Private Sub cmdNewIssue_Click(ByVal sender As System.Object) Handles cmdNewIssue.Click
        subGenerateNewEmptyTicket()
    End Sub

    Private Sub cmdNewIssueE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdNewIssueE.OnClick
        subGenerateNewEmptyTicket()
    End Sub

    Private Sub cmdUpdateE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateE.OnClick
        UpdatePublishedItemToSharePoint(True)
    End Sub

    Private Sub cmdUpdateC_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateC.OnClick
        UpdatePublishedItemToSharePoint(True)
    End Sub

    Private Sub cmdUpdate_Click(ByVal sender As System.Object) Handles cmdUpdate.Click
        UpdatePublishedItemToSharePoint(True)
    End Sub

    Private Sub cmdOpenTicketInSharePoint_Click(ByVal sender As System.Object) Handles cmdOpenTicketInSharePoint.Click
        OpenTicketFromSharePointInWebBrowser(True)
    End Sub

    Private Sub cmdOpenTicketInSharePointE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenTicketInSharePointE.OnClick
        OpenTicketFromSharePointInWebBrowser(True)
    End Sub

    Private Sub cmdOpenTicketInSharePointC_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenTicketInSharePointC.OnClick
        OpenTicketFromSharePointInWebBrowser(True)
    End Sub

    Private Sub cmdAddCommentE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAddCommentE.OnClick
        AddCommentToPublishedSharePointItem(True)
    End Sub

    Private Sub cmdAddCommentC_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAddCommentC.OnClick
        AddCommentToPublishedSharePointItem(True)
    End Sub

    Private Sub cmdAddComment_Click(ByVal sender As System.Object) Handles cmdAddComment.Click
        AddCommentToPublishedSharePointItem(True)
    End Sub

    ''' <summary>
    ''' The method name keeps the capital T in cmdUnTag, while the E and C handlers below use
    ''' cmdUntag. Each handles its own control.
    ''' </summary>
    Private Sub cmdUnTag_Click(ByVal sender As System.Object) Handles cmdUnTag.Click
        subEmptyPublishedTagsFromOutlookItems(True)
    End Sub

    Private Sub cmdUntagE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagE.OnClick
        subEmptyPublishedTagsFromOutlookItems(True)
    End Sub

    Private Sub cmdUntagC_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagC.OnClick
        subEmptyPublishedTagsFromOutlookItems(True)
    End Sub

    ''' <summary>
    ''' Add to issue has only a Click handler and passes True for both arguments of
    ''' AddSelectedItemsToExistingTicket.
    ''' </summary>
    Private Sub cmdAddToIssue_Click(ByVal sender As System.Object) Handles cmdAddToIssue.Click
        AddSelectedItemsToExistingTicket(True, True)
    End Sub
#End Region
#Region "Insert Group"
    ''' <summary>
    ''' Insert commands have only Click handlers here. Converting and replying pass True, and
    ''' creating an empty KB takes no argument.
    ''' </summary>
    Private Sub cmdNewKB_Click(ByVal sender As System.Object) Handles cmdNewKB.Click
        CreateNewEmptySharePointKB()
    End Sub

    Private Sub cmdConvertToKB_Click(ByVal sender As System.Object) Handles cmdConvertToKB.Click
        ConvertEmailToSharePointKB(True)
    End Sub

    Private Sub cmdReplyWithKB_Click(ByVal sender As System.Object) Handles cmdReplyWithKB.Click
        ReplyEmailWithSharePointKB(True)
    End Sub
#End Region

#Region "Analyze Cases and Reports Group"
    ''' <summary>
    ''' Search, summary reports and statistics are each wired from three controls, plain, E and EE,
    ''' all calling the same argument-free routine.
    ''' </summary>
    Private Sub cmdSearchCasesE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchCasesE.OnClick
        SearchSharePointTickets()
    End Sub

    Private Sub cmdSearchCasesEE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchCasesEE.OnClick
        SearchSharePointTickets()
    End Sub

    Private Sub cmdSearchCases_Click(ByVal sender As System.Object) Handles cmdSearchCases.Click
        SearchSharePointTickets()
    End Sub

    Private Sub cmdReports_Click(ByVal sender As System.Object) Handles cmdReports.Click
        ShowSummaryReportsFromSharePointTickets()
    End Sub

    Private Sub cmdSummaryReportsE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsE.OnClick
        ShowSummaryReportsFromSharePointTickets()
    End Sub

    Private Sub cmdSummaryReportsEE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsEE.OnClick
        ShowSummaryReportsFromSharePointTickets()
    End Sub

    Private Sub cmdStatisticsE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsE.OnClick
        ShowOLAPSharePointTickets()
    End Sub

    Private Sub cmdStatisticsEE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsEE.OnClick
        ShowOLAPSharePointTickets()
    End Sub

    Private Sub cmdStatistics_Click(ByVal sender As System.Object) Handles cmdStatistics.Click
        ShowOLAPSharePointTickets()
    End Sub
#End Region

#Region "Help Group"
    ''' <summary>
    ''' Help commands mostly pair an OnClick and a Click handler over one routine. Purchase has only
    ''' a Click handler.
    ''' </summary>
    Private Sub cmdHelpTopics_Click(ByVal sender As System.Object) Handles cmdHelpTopics.Click
        OpenHelpManual()
    End Sub

    Private Sub cmdHelpTopicsE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsE.OnClick
        OpenHelpManual()
    End Sub

    Private Sub cmdRegisterE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdRegisterE.OnClick
        subLicenseInformation()
    End Sub

    Private Sub cmdRegister_Click(ByVal sender As System.Object) Handles cmdRegister.Click
        subLicenseInformation()
    End Sub

    Private Sub cmdPurchaseNow_Click(ByVal sender As System.Object) Handles cmdPurchaseNow.Click
        subPurchaseLicenseNow()
    End Sub

    Private Sub cmdVideoTourE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTourE.OnClick
        subVideoTours()
    End Sub

    Private Sub cmdVideoTour_Click(ByVal sender As System.Object) Handles cmdVideoTour.Click
        subVideoTours()
    End Sub

    Private Sub cmdProductPage_Click(ByVal sender As System.Object) Handles cmdProductPage.Click
        subVisitProductPage()
    End Sub

    Private Sub cmdProductPageE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdProductPageE.OnClick
        subVisitProductPage()
    End Sub

    Private Sub cmdAboutE_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutE.OnClick
        showAboutDialog()
    End Sub

    Private Sub cmdAbout_Click(ByVal sender As System.Object) Handles cmdAbout.Click
        showAboutDialog()
    End Sub
#End Region

    ''' <summary>
    ''' Forces the add-in's ribbon state to match the current selection. objSelectedItem is cleared
    ''' first, so the remembered item cannot survive. Explorer_Selection_Show then recomputes what
    ''' is shown from the active explorer, and a Nothing explorer ends in HideAll there. Resume Next
    ''' covers this part, so a missing explorer does not stop the refresh.
    ''' </summary>
    Public Sub InvalidateRibbon()
        On Error Resume Next
        objSelectedItem = Nothing
        Dim objExplorer As Outlook.Explorer = Nothing
        objExplorer = oua.ActiveExplorer
        Explorer_Selection_Show(objExplorer)

        ' Clears any error from the selection step before trapping resumes, so failures while
        ' invalidating or rebuilding controls are the ones that reach L0.
        Err.Clear()
        On Error GoTo L0

        ' Invalidate marks the publish drop-downs and the explorer tab so Office asks the add-in
        ' for their state again.
        dnPublishToE.Invalidate() : dnPublishToC.Invalidate()
        Me.objExplorerRibbonTab.Invalidate()
        ' The inspector tab can be Nothing, so it is only invalidated when present. The explorer
        ' tab above is used without such a check.
        If Not Me.RibbonInspectorTab Is Nothing Then
            Me.RibbonInspectorTab.Invalidate()
        End If

        ' Rebuilds the dnPublishTo popup with the SharePoint sites list, using
        ' "cmdCommandButtonSPListE" as its id argument and True as the final flag.
        ListAllSPSitesInCommandBarPopup(dnPublishTo, "cmdCommandButtonSPListE", True)

        ' Same release rule as the views menu: ReleaseCOM only when intOutlookVersion is above 14,
        ' otherwise the reference is only dropped.
        If intOutlookVersion > 14 Then
            ReleaseCOM(objExplorer)
        End If
        objExplorer = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Addin.InvalidateRibbon", "")
    End Sub

    ''' <summary>
    ''' Only caption queries on the inspector tab trigger ShowFieldsInspector, and other property
    ''' types pass through untouched. e.Context is read late bound for currentitem, which Option
    ''' Strict Off allows. If the context has no such member, the error goes to L0.
    ''' </summary>
    Private Sub RibbonInspectorTab_PropertyChanging(
ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles RibbonInspectorTab.PropertyChanging
        On Error GoTo L0
        If e.PropertyType = AddinExpress.MSO.ADXRibbonControlPropertyType.Caption Then
            ShowFieldsInspector(e.Context.currentitem)
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Toolbar.RibbonInspectorTab_PropertyChanging", "")
    End Sub

    ''' <summary>
    ''' Picks one of three display modes from the explorer's selection. An empty selection leaves
    ''' objItem as Nothing and calls HideAll. An item that is itself an Outlook.Selection with at
    ''' least one entry calls ShowMultipleItemsMode. Anything else goes to ShowFields. For example,
    ''' with no item selected Count is 0, nothing is read, and HideAll runs.
    ''' </summary>
    Private Sub Explorer_Selection_Show(ByVal objExplorerObject As Object)
        On Error GoTo L0
        ' A Nothing argument casts to Nothing. A non-explorer object raises here while L0 is still
        ' active and is reported.
        Dim objExplorer As Outlook.Explorer = CType(objExplorerObject, Outlook.Explorer)
        Dim objItem As Object = Nothing
        ' From here on errors are skipped, so failures in Selection or in the Show routines
        ' neither stop the method nor reach the handler. The Err.Clear at the end hides them from
        ' the caller.
        On Error Resume Next
        If objExplorer IsNot Nothing Then
            ' Outlook collections start at 1, so Selection(1) is the first selected item. Count is
            ' checked first because indexing an empty selection raises.
            If objExplorer.Selection.Count > 0 Then
                objItem = objExplorer.Selection(1)
            End If
        End If
        If objItem Is Nothing Then
            HideAll()
        ElseIf TypeOf objItem Is Outlook.Selection Then
            If objItem.Count > 0 Then
                ShowMultipleItemsMode()
            End If
        Else
            ShowFields(objItem)
        End If

        objExplorer = Nothing
        objItem = Nothing
        Err.Clear()
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Addin.Explorer_Selection_Show", "")
    End Sub

    Private Sub objExplorerRibbonTab_PropertyChanging(
ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles objExplorerRibbonTab.PropertyChanging
        On Error GoTo L0
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Addin.objExplorerRibbonTab_PropertyChanging", "")
    End Sub

#Region "Inspector Group"

    ''' <summary>
    ''' Inspector variants of new issue and update. The update handlers pass False, whereas the
    ''' explorer ribbon handlers pass True for the same call.
    ''' </summary>
    Private Sub cmdNewIssueI_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdNewIssueI.OnClick
        subGenerateNewEmptyTicket()
    End Sub

    Private Sub cmdNewIssueIC_Click(ByVal sender As System.Object) Handles cmdNewIssueIC.Click
        subGenerateNewEmptyTicket()
    End Sub

    Private Sub cmdUpdateIC_Click(ByVal sender As System.Object) Handles cmdUpdateIC.Click
        UpdatePublishedItemToSharePoint(False)
    End Sub

    Private Sub cmdUpdateI_OnClick(
ByVal sender As System.Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdUpdateI.OnClick
        UpdatePublishedItemToSharePoint(False)
    End Sub

#End Region

End Class
