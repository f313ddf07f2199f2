Imports PeldeNor.TeamKBSPHelper
Imports PeldeNor.TeamKBSPHelper.mVariables

''' <summary>
''' The Team Knowledgebase SP add-in in Outlook (Add-in Express module, in the style of the KB
''' add-ins 058 and 013): its ribbon tab on the explorer and the inspector calls the subs of mMain;
''' start-up reads the team settings and hands on to fSilent's timer (mMain.subMain).
''' </summary>
<System.Runtime.InteropServices.ComVisible(True), System.Runtime.InteropServices.ProgId("TeamKBSPAddin.AddinModule")>
Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Private components As System.ComponentModel.IContainer
    Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
    Friend WithEvents objExplorerRibbonTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents objExplorerRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents dnPublishToE As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdConvertToKBE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdNewKBE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSearchKBE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdReplyWithKBE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenKBIDToEditE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdDraftFolderKBE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnKBFolders As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents dnAdminSettingsE As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdAdminSettingsListE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminMappingsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminProblemsListE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminCustomListsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminCustomFieldsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminTemplatesManagerE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminAdvancedOptionsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminReplyTemplatesE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnMySettingsE As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdMyPreferencesE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdTeamDataSourceE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSyncSettingsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdClearCredentialsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnHelpPopup As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdHelpTopicsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdRegisterE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSupportSubscriptionE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVideoTourE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdProductPageE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdKBSiteE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdCheckUpdateE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAboutE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents RibbonInspectorTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents RibbonInspectorTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents dnPublishToI As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdConvertToKBI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdReplyWithKBI As AddinExpress.MSO.ADXRibbonButton

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Function NewButton(strCaption As String, strImageMso As String, enRibbons As AddinExpress.MSO.ADXRibbons) As AddinExpress.MSO.ADXRibbonButton
        Dim cmd As New AddinExpress.MSO.ADXRibbonButton(components)
        cmd.Caption = strCaption
        cmd.Id = "adxRibbonButton_" & Replace(strCaption, " ", "")
        cmd.ImageMso = strImageMso
        cmd.Ribbons = enRibbons
        Return cmd
    End Function

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim enE As AddinExpress.MSO.ADXRibbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Dim enI As AddinExpress.MSO.ADXRibbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead Or AddinExpress.MSO.ADXRibbons.msrOutlookMailCompose
        Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)

        ' Explorer: the "Team KB" tab
        Me.objExplorerRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components) With {.Caption = "Team KB", .Id = "adxRibbonTab_TeamKBSPE", .Ribbons = enE}
        Me.objExplorerRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components) With {.Caption = "Team Knowledgebase SP", .Id = "adxRibbonGroup_TeamKBSPE", .Ribbons = enE}
        Me.dnPublishToE = New AddinExpress.MSO.ADXRibbonMenu(Me.components) With {.Caption = "Publish KB In...", .Id = "adxRibbonMenu_PublishToE", .Dynamic = True, .ImageMso = "AccessListCustom", .Ribbons = enE}
        Me.cmdConvertToKBE = NewButton("Convert to KB", "NewPost", enE)
        Me.cmdNewKBE = NewButton("New Empty KB", "NewPost", enE)
        Me.cmdSearchKBE = NewButton("Search KBs", "FindDialog", enE)
        Me.cmdReplyWithKBE = NewButton("Reply with a KB", "Reply", enE)
        Me.cmdOpenKBIDToEditE = NewButton("Enter KB Number to Edit", "EditQuery", enE)
        Me.cmdDraftFolderKBE = NewButton("Go to Draft Folder", "GoToFolder", enE)
        Me.dnKBFolders = New AddinExpress.MSO.ADXRibbonMenu(Me.components) With {.Caption = "Open SharePoint Lists", .Id = "adxRibbonMenu_KBFoldersE", .Dynamic = True, .ImageMso = "AccessListCustom", .Ribbons = enE}
        Me.dnAdminSettingsE = New AddinExpress.MSO.ADXRibbonMenu(Me.components) With {.Caption = "Team Settings", .Id = "adxRibbonMenu_AdminE", .ImageMso = "AdministrationHome", .Ribbons = enE}
        Me.cmdAdminSettingsListE = NewButton("Team Settings Data Source", "DatabaseSqlServer", enE)
        Me.cmdAdminMappingsE = NewButton("Configure SharePoint KB Lists", "AccessListCustom", enE)
        Me.cmdAdminProblemsListE = NewButton("Problems List", "GroupLists", enE)
        Me.cmdAdminCustomListsE = NewButton("Custom Lists", "GroupLists", enE)
        Me.cmdAdminCustomFieldsE = NewButton("Custom Fields", "ControlsGallery", enE)
        Me.cmdAdminTemplatesManagerE = NewButton("Templates Manager", "MessageFormatting", enE)
        Me.cmdAdminReplyTemplatesE = NewButton("Reply Templates", "Reply", enE)
        Me.cmdAdminAdvancedOptionsE = NewButton("Advanced Options", "ControlProperties", enE)
        Me.dnMySettingsE = New AddinExpress.MSO.ADXRibbonMenu(Me.components) With {.Caption = "My Settings", .Id = "adxRibbonMenu_MySettingsE", .ImageMso = "ControlProperties", .Ribbons = enE}
        Me.cmdMyPreferencesE = NewButton("My Preferences", "ControlProperties", enE)
        Me.cmdTeamDataSourceE = NewButton("Connect to Team Settings", "DatabaseSqlServer", enE)
        Me.cmdSyncSettingsE = NewButton("Synchronize Settings", "RefreshAll", enE)
        Me.cmdClearCredentialsE = NewButton("Clear My SharePoint Credentials", "Delete", enE)
        Me.dnHelpPopup = New AddinExpress.MSO.ADXRibbonMenu(Me.components) With {.Caption = "Help", .Id = "adxRibbonMenu_HelpE", .ImageMso = "Help", .Ribbons = enE}
        Me.cmdHelpTopicsE = NewButton("Help Topics", "Help", enE)
        Me.cmdRegisterE = NewButton("License Information", "AdpPrimaryKey", enE)
        Me.cmdSupportSubscriptionE = NewButton("Check validity of Support Subscription", "AdpPrimaryKey", enE)
        Me.cmdVideoTourE = NewButton("Video Tour", "MediaGallery", enE)
        Me.cmdProductPageE = NewButton("Visit the Product Home Page", "WebPagePreview", enE)
        Me.cmdKBSiteE = NewButton("Knowledge Base", "WebPagePreview", enE)
        Me.cmdCheckUpdateE = NewButton("Check Update", "RefreshAll", enE)
        Me.cmdAboutE = NewButton("About", "Info", enE)
        Me.objExplorerRibbonTab.Controls.Add(Me.objExplorerRibbonTabGroup)
        Me.objExplorerRibbonTabGroup.Controls.AddRange(New Object() {Me.dnPublishToE, Me.cmdConvertToKBE, Me.cmdNewKBE, Me.cmdSearchKBE, Me.cmdReplyWithKBE, Me.cmdOpenKBIDToEditE, Me.cmdDraftFolderKBE, Me.dnKBFolders, Me.dnAdminSettingsE, Me.dnMySettingsE, Me.dnHelpPopup})
        Me.dnAdminSettingsE.Controls.AddRange(New Object() {Me.cmdAdminSettingsListE, Me.cmdAdminMappingsE, Me.cmdAdminProblemsListE, Me.cmdAdminCustomListsE, Me.cmdAdminCustomFieldsE, Me.cmdAdminTemplatesManagerE, Me.cmdAdminReplyTemplatesE, Me.cmdAdminAdvancedOptionsE})
        Me.dnMySettingsE.Controls.AddRange(New Object() {Me.cmdMyPreferencesE, Me.cmdTeamDataSourceE, Me.cmdSyncSettingsE, Me.cmdClearCredentialsE})
        Me.dnHelpPopup.Controls.AddRange(New Object() {Me.cmdHelpTopicsE, Me.cmdRegisterE, Me.cmdSupportSubscriptionE, Me.cmdVideoTourE, Me.cmdProductPageE, Me.cmdKBSiteE, Me.cmdCheckUpdateE, Me.cmdAboutE})

        ' Inspector of a mail: publish it, convert it, reply with a KB
        Me.RibbonInspectorTab = New AddinExpress.MSO.ADXRibbonTab(Me.components) With {.Caption = "Team KB", .Id = "adxRibbonTab_TeamKBSPI", .Ribbons = enI}
        Me.RibbonInspectorTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components) With {.Caption = "Team Knowledgebase SP", .Id = "adxRibbonGroup_TeamKBSPI", .Ribbons = enI}
        Me.dnPublishToI = New AddinExpress.MSO.ADXRibbonMenu(Me.components) With {.Caption = "Publish KB In...", .Id = "adxRibbonMenu_PublishToI", .Dynamic = True, .ImageMso = "AccessListCustom", .Ribbons = enI}
        Me.cmdConvertToKBI = NewButton("Convert to KB ", "NewPost", enI)
        Me.cmdReplyWithKBI = NewButton("Reply with a KB ", "Reply", enI)
        Me.RibbonInspectorTab.Controls.Add(Me.RibbonInspectorTabGroup)
        Me.RibbonInspectorTabGroup.Controls.AddRange(New Object() {Me.dnPublishToI, Me.cmdConvertToKBI, Me.cmdReplyWithKBI})

        Me.AddinName = "PeldeNor Team KB SharePoint Add-in"
        Me.Description = "Team KnowledgeBase for Outlook and SharePoint Add-in"
        Me.DisplayAlerts = False
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook
    End Sub

    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        If components Is Nothing Then components = New System.ComponentModel.Container
        Return components
    End Function

    <System.Runtime.InteropServices.ComRegisterFunctionAttribute()>
    Public Shared Sub AddinRegister(ByVal t As Type)
        AddinExpress.MSO.ADXAddinModule.ADXRegister(t)
    End Sub
    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute()>
    Public Shared Sub AddinUnregister(ByVal t As Type)
        AddinExpress.MSO.ADXAddinModule.ADXUnregister(t)
    End Sub

    Public ReadOnly Property OutlookApp() As Outlook._Application
        Get
            Return CType(Me.HostApplication, Outlook._Application)
        End Get
    End Property

    ' ---- Start and end ----

    Private Sub AddinModule_AddinInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinInitialize
10:     On Error GoTo L0
20:     blnAddinMode = True
30:     objAddinInstance = Me
40:     oua = CType(OutlookApp, Outlook.Application)
50:     ounCurrNameSpace = OutlookApp.GetNamespace("MAPI")
60:     intOutlookVersion = OutlookVersion2(OutlookApp)
        Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "Main.AddinModule_AddinInitialize", "")
    End Sub

    ''' <summary>The team settings (registry copy) are read first: the dynamic menus list their KB lists.</summary>
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinStartupComplete
10:     On Error GoTo L0
20:     objMySettings = New cMySettings
30:     objMySettings.ReadSettings()
40:     objTeamSettings = New cTeamSettings
50:     objTeamSettings.ReadSettingsFromLocalCache()
60:     objUISettings = New cUISettings
70:     fSilentForm.TopMost = True
80:     fSilentForm.Show()
90:     fSilentForm.timerStartup.Enabled = True
        Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "Main.AddinModule_AddinStartupComplete", "")
    End Sub

    Private Sub AddinModule_AddinFinalize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinFinalize
        On Error Resume Next
        subEndClientAddin()
        Err.Clear()
    End Sub

    Private Sub adxOutlookEvents_Quit(ByVal sender As Object, ByVal e As System.EventArgs) Handles adxOutlookEvents.Quit
        subKillAllTITProcesses()
    End Sub

    Private Sub adxOutlookEvents_ExplorerFolderSwitch(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerFolderSwitch
        RefreshRibbonControls()
    End Sub

    ''' <summary>Called by mMain.RefreshRibbonControls: the dynamic menus are built again when opened.</summary>
    Public Sub InvalidateRibbon()
        On Error Resume Next
        dnPublishToE.Invalidate()
        dnPublishToI.Invalidate()
        dnKBFolders.Invalidate()
        objExplorerRibbonTab.Invalidate()
        RibbonInspectorTab.Invalidate()
        Err.Clear()
    End Sub

    ' ---- The KB lists in the dynamic menus ----

    ''' <summary>One button per configured SharePoint KB list; its SuperTip holds the list's key.</summary>
    Private Sub ListConfiguredListsInMenu(ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByVal objHandler As AddinExpress.MSO.ADXRibbonOnAction_EventHandler, ByVal objMenu As AddinExpress.MSO.ADXRibbonMenu)
10:     On Error GoTo L0
20:     e.Clear()
30:     Dim intCounter As Integer = 0
40:     For Each objList As cConfiguredList In objTeamSettings.objConfiguredListsMail.DicList.Values
50:         If objList Is Nothing Then Exit For
60:         intCounter += 1
70:         Dim button As New AddinExpress.MSO.ADXRibbonButton(components)
80:         button.Caption = GetKeyFromConfiguredListObject(objList)
90:         button.Id = strName & CStr(intCounter)
100:        button.ImageMso = "AccessListCustom"
110:        button.SuperTip = GetKeyFromConfiguredListObject(objList)
120:        button.Description = objList.ListName & " under " & objList.ListSiteURL
130:        AddHandler button.OnClick, objHandler
140:        e.AddControl(button)
150:    Next
160:    objMenu.Visible = intCounter > 0
        Exit Sub
L0:
170:    subGlobalErrorHandler(Err, Erl, "Addin.ListConfiguredListsInMenu", strName)
    End Sub

    Private Sub dnPublishToE_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToE.OnCreate
        ListConfiguredListsInMenu(e, CONST_LIST_NAME_RIBBON_EXPLORER, AddressOf PublishExplorer_OnClick, dnPublishToE)
    End Sub
    Private Sub dnPublishToI_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToI.OnCreate
        ListConfiguredListsInMenu(e, CONST_LIST_NAME_RIBBON_INSPECTOR, AddressOf PublishInspector_OnClick, dnPublishToI)
    End Sub
    Private Sub dnKBFolders_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnKBFolders.OnCreate
        ListConfiguredListsInMenu(e, CONST_NAVIGATE_KB_FOLDER_RIBBON_EXPLORER, AddressOf NavigateKBFolder_OnClick, dnKBFolders)
    End Sub

    Private Sub PublishExplorer_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        PublishItems_Ribbon(True, CType(sender, AddinExpress.MSO.ADXRibbonButton).SuperTip)
    End Sub
    Private Sub PublishInspector_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        PublishItems_Ribbon(False, CType(sender, AddinExpress.MSO.ADXRibbonButton).SuperTip)
    End Sub
    Private Sub NavigateKBFolder_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        NavigateToKBFolder_Ribbon(CType(sender, AddinExpress.MSO.ADXRibbonButton).SuperTip)
    End Sub

    ' ---- The buttons ----

    Private Sub cmdConvertToKBE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdConvertToKBE.OnClick
        ConvertEmailToSharePointKB(True)
    End Sub
    Private Sub cmdConvertToKBI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdConvertToKBI.OnClick
        ConvertEmailToSharePointKB(False)
    End Sub
    Private Sub cmdNewKBE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdNewKBE.OnClick
        CreateNewEmptySharePointKB()
    End Sub
    Private Sub cmdSearchKBE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdSearchKBE.OnClick
        SearchSharePointTickets()
    End Sub
    Private Sub cmdReplyWithKBE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBE.OnClick
        ReplyEmailWithSharePointKB(True)
    End Sub
    Private Sub cmdReplyWithKBI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBI.OnClick
        ReplyEmailWithSharePointKB(False)
    End Sub
    Private Sub cmdOpenKBIDToEditE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenKBIDToEditE.OnClick
        EditKBInOutlook()
    End Sub
    Private Sub cmdDraftFolderKBE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdDraftFolderKBE.OnClick
        NavigateToDraftFolder()
    End Sub
    Private Sub cmdAdminSettingsListE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminSettingsListE.OnClick
        subLoadSection(eAdminSections.SharePointSettingsList)
    End Sub
    Private Sub cmdAdminMappingsE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminMappingsE.OnClick
        subShowMappingDialog()
    End Sub
    Private Sub cmdAdminProblemsListE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminProblemsListE.OnClick
        subLoadSection(eAdminSections.ProblemsList)
    End Sub
    Private Sub cmdAdminCustomListsE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminCustomListsE.OnClick
        subLoadSection(eAdminSections.CustomLists)
    End Sub
    Private Sub cmdAdminCustomFieldsE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminCustomFieldsE.OnClick
        subLoadSection(eAdminSections.CustomFields)
    End Sub
    Private Sub cmdAdminTemplatesManagerE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminTemplatesManagerE.OnClick
        subLoadSection(eAdminSections.TemplatesManager)
    End Sub
    Private Sub cmdAdminReplyTemplatesE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminReplyTemplatesE.OnClick
        LoadTeamDataSourcePanel(eAdminSections.ReplyTemplates)
    End Sub
    Private Sub cmdAdminAdvancedOptionsE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminAdvancedOptionsE.OnClick
        subLoadSection(eAdminSections.AdvancedOptions)
    End Sub
    Private Sub cmdMyPreferencesE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdMyPreferencesE.OnClick
        showMyLocalPreferences()
    End Sub
    Private Sub cmdTeamDataSourceE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdTeamDataSourceE.OnClick
        LoadTeamDataSourcePanel(eAdminSections.ClientSettingsConnection)
    End Sub
    Private Sub cmdSyncSettingsE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdSyncSettingsE.OnClick
        LoadTeamDataSourcePanel(eAdminSections.SyncMode)
    End Sub
    Private Sub cmdClearCredentialsE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdClearCredentialsE.OnClick
        subClearUserCredentials()
    End Sub
    Private Sub cmdHelpTopicsE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdHelpTopicsE.OnClick
        OpenHelpManual()
    End Sub
    Private Sub cmdRegisterE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRegisterE.OnClick
        subLicenseInformationClient()
    End Sub
    Private Sub cmdSupportSubscriptionE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdSupportSubscriptionE.OnClick
        subCheckSupportSubscription()
    End Sub
    Private Sub cmdVideoTourE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdVideoTourE.OnClick
        subVideoTours()
    End Sub
    Private Sub cmdProductPageE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdProductPageE.OnClick
        subVisitProductPage()
    End Sub
    Private Sub cmdKBSiteE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdKBSiteE.OnClick
        subKBSite()
    End Sub
    Private Sub cmdCheckUpdateE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdCheckUpdateE.OnClick
        subCheckUpgrade(False)
    End Sub
    Private Sub cmdAboutE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAboutE.OnClick
        showAboutDialog()
    End Sub

End Class
