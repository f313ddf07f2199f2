' Runs the Outlook add-in module: it registers itself with COM, captures the Outlook application,
' the MAPI namespace and the Outlook version on initialize, then loads team settings and starts a
' hidden form's startup timer once startup completes. Before the ribbon is created it reads
' placement settings from the registry and moves its tabs and groups to match. Dropdown menus are
' rebuilt on each OnCreate from the configured KB folder list. Each generated button keeps its
' folder path or list key in SuperTip, and the shared click handlers read it back from there.
' Inline-response and inspector events store item IDs that later button clicks and a timer use.
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports AddinExpress.OL
Imports AddinExpress.MSO
Imports PeldeNor.PelviVanHelper

<Guid("9AB757CB-3AB5-9151-BF1E-4004D2BC96CF"), ProgId("PelviVanAddin.AddinModule")> _
Partial Public Class AddinModule

  ''' <summary>
  ''' Entry ID of the item in the current inline reply. It is set by
  ''' adxOutlookEvents_ExplorerInlineResponse and cleared by both close events, and
  ''' cbInsertKBContextual acts only while it and strInlineStoreID are both non-empty.
  ''' </summary>
  Private strInlineEntryID As String = ""
  ''' <summary>
  ''' Store ID of the folder that holds the inline reply item. It stays empty whenever no entry ID
  ''' could be obtained, so a half-filled pair never passes the check in cbInsertKBContextual.
  ''' </summary>
  Private strInlineStoreID As String = ""

  ''' <summary>
  ''' Cleared by InvalidateRibbon, so each ribbon refresh starts without a held item reference.
  ''' </summary>
  Private objSelectedItem As Object = Nothing

  ''' <summary>
  ''' Read from the registry in OnRibbonBeforeCreate. Zero puts the explorer group inside the
  ''' built-in TabMail and TabContacts, and any other value gives the add-in its own tabs.
  ''' </summary>
  Public intUseDedicatedRibbonTabExplorer As Integer = 0
  ''' <summary>
  ''' Same switch for inspectors. Only zero lets NewInspector point RibbonInspectorTab at the
  ''' built-in TabReadMessage.
  ''' </summary>
  Public intUseDedicatedRibbonTabInspector As Integer = 0

  ''' <summary>
  ''' Zero places the inspector group before a built-in group so it comes first. Any other value
  ''' clears InsertBeforeIdMso so the group is appended.
  ''' </summary>
  Public InspectorRibbonPlacement As Integer = 0
  ''' <summary>
  ''' Zero places the explorer group or dedicated tab before the built-in one. Any other value
  ''' appends it.
  ''' </summary>
  Public ExplorerRibbonPlacement As Integer = 0
  ''' <summary>
  ''' Defaults to 1 until the registry is read. A nonzero value anchors the context-menu items
  ''' before the built-in "Copy" entry, which puts them at the top of the menu.
  ''' </summary>
  Public ContextMenuOnTop As Integer = 1

  ''' <summary>
  ''' Creates the component container lazily on first request. The ribbon buttons built at run time
  ''' in the dropdown builders are constructed with this same components container.
  ''' </summary>
  Public Overrides Function GetContainer() As System.ComponentModel.IContainer
    If components Is Nothing Then
      components = New System.ComponentModel.Container
    End If

    GetContainer = components
  End Function

  ''' <summary>
  ''' Called by COM registration tools when the assembly is registered. It hands the type to the
  ''' Add-in Express registration routine.
  ''' </summary>
  <ComRegisterFunction()> _
  Public Shared Sub AddinRegister(ByVal t As Type)
    ADXRegister(t)
  End Sub

  ''' <summary>
  ''' Counterpart of AddinRegister, run when the assembly is unregistered.
  ''' </summary>
  <ComUnregisterFunction()> _
  Public Shared Sub AddinUnregister(ByVal t As Type)
    ADXUnregister(t)
  End Sub

  ''' <summary>
  ''' Adds nothing to the base uninstall, but gives a place to remove custom controls before the
  ''' base call.
  ''' </summary>
  Public Overrides Sub UninstallControls()

    MyBase.UninstallControls()
  End Sub

  Public Sub New()
    MyBase.New()
    ' Visual styles must be enabled before InitializeComponent creates any controls, otherwise the
    ' forms are drawn with the classic theme.
    System.Windows.Forms.Application.EnableVisualStyles()
    InitializeComponent()
    ' The folder-switch handler is attached here by AddHandler rather than by a Handles clause, so
    ' it is live from construction onward.
    AddHandler adxOutlookEvents.ExplorerFolderSwitch, AddressOf adxOutlookEvents_ExplorerFolderSwitch
  End Sub

  ''' <summary>
  ''' Shadows the base property so callers get an AddinModule without casting. DirectCast throws if
  ''' the current instance is of another type.
  ''' </summary>
  Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
    Get
      Return DirectCast(AddinExpress.MSO.ADXAddinModule.CurrentInstance, AddinModule)
    End Get
  End Property

  ''' <summary>
  ''' Exposes the host application typed as the Outlook interface. AddinInitialize relies on it to
  ''' fill the shared oua, namespace and version globals.
  ''' </summary>
  Public ReadOnly Property OutlookApp() As Outlook._Application
    Get
      Return CType(HostApplication, Outlook._Application)
    End Get
  End Property

  ''' <summary>
  ''' Applies the admin or non-admin layout to the explorer controls, then localizes their captions.
  ''' In admin mode the admin settings menu is shown and the team data-source button is hidden.
  ''' Otherwise the admin menu is hidden, and when team settings forbid users from generating KBs
  ''' the new-KB and all three publish menus are hidden as well.
  ''' </summary>
  Private Sub SetExplorerButtonsLicenseVisibility()
10:     On Error GoTo Error_Handler

20:     If mCommonCodes.AdminMode = True Then
30:       cmdTeamSettingsDataSourceE.Visible = False
40:       dnAdminSettingsE.Visible = True
60:     Else
70:       dnAdminSettingsE.Visible = False
130:    End If

140:    If Not mCommonCodes.AdminMode Then
150:      If objTeamSettings.intDontAllowUsersToGenerateKBs Then
        ' ListAllSPSitesInDropDownRibbon reapplies this same rule when it rebuilds the publish
        ' menus. Without that, rebuilding a menu with configured lists would make a hidden publish
        ' menu visible again.
        dnNewKBE.Visible = False
180:        dnPublishToE.Visible = False
190:        dnPublishToC.Visible = False
200:        dnPublishToI.Visible = False
210:      End If
250:    End If

260:    dnAdminSettingsE.Caption = LANG_TEAM_SETTINGS
270:    dnPersonalOptionsE.Caption = LANG_MY_OPTIONS
280:    dnPublishToE.Caption = LANG_RAISE_TICKET_IN
290:    dnPublishToC.Caption = LANG_RAISE_TICKET_IN
300:    dnPublishToC.SuperTip = LANG_RAISE_TO_TT
310:    dnPublishToE.SuperTip = LANG_RAISE_TO_TT

330:    cmdAdminProblemsListE.Caption = LANG_PROBLEMS_LIST
340:    cmdVideoTourE.Caption = LANG_VIDEO_TOUR
360:    cmdAdminCustomFieldsE.Caption = LANG_CUSTOM_FIELDS
370:    cmdAdminTemplatesManagerE.Caption = LANG_TEMPLATES_MANAGER
380:    cmdAdminConfigureSettingsE.Caption = LANG_ADVANCED_OPTIONS
390:    cmdTeamSettingsDataSourceE.Caption = LANG_ADMIN_SETTINGS_DATA_SOURCE
400:    cmdAdminSettingsDataSourceE.Caption = LANG_ADMIN_SETTINGS_DATA_SOURCE
410:    cmdSettingsE.Caption = LANG_MY_PREFERENCES
420:    cmdTemplatesE.Caption = LANG_REPLY_TEMPLATES
440:    dnPublishToE.Caption = LANG_RAISE_TICKET_IN
450:    dnPublishToC.Caption = LANG_RAISE_TICKET_IN
460:    cmdReplyWithKBC.Caption = LANG_REPLY_WITH_KB
470:    cmdSyncSettingsE.Caption = LANG_SYNC_SETTINGS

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
' Any failure while setting visibility or captions is reported with this location string, and the
' remaining captions are left unset.
Error_Handler:
600:    subGlobalErrorHandler(Err, Erl(), "Toolbar.Explorer.SetExplorerButtonsLicenseVisibility", "")
  End Sub

  ''' <summary>
  ''' Supplies the checkmark image for the view menu. For example, with SelectedViewID "Authors",
  ''' the name "Authors" gets "AcceptTask" and "KB Articles ID" gets an empty string. While
  ''' SelectedViewID is empty no entry is marked.
  ''' </summary>
  Public Function GetSelectedViewImage(ViewName As String) As String
10:     On Error GoTo Error_Handler

20:     If ViewName = SelectedViewID And SelectedViewID <> "" Then
30:       GetSelectedViewImage = "AcceptTask"
40:     Else
50:       GetSelectedViewImage = ""
60:     End If

70:     Exit Function
' Reached only if the comparison itself fails, in which case the function returns its default
' empty string.
Error_Handler:
80:     subGlobalErrorHandler(Err, Erl(), "Addin.GetSelectedViewImage", "")
  End Function


  ''' <summary>
  ''' Ribbon click signature adapter. The control and pressed arguments are dropped because the
  ''' folder is carried by the sender's SuperTip.
  ''' </summary>
  Private Sub ExecuteNavigateKBFolderRibbon(sender As Object, control As IRibbonControl, pressed As Boolean)
    ExecuteNavigateKBFolder(sender)
  End Sub

  ''' <summary>
  ''' Adapter from the ribbon click signature to ExecuteNewEmptyKB.
  ''' </summary>
  Private Sub ExecuteNewEmptyKBRibbon(sender As Object, control As IRibbonControl, pressed As Boolean)
    ExecuteNewEmptyKB(sender)
  End Sub


  ''' <summary>
  ''' Reads the folder path that ListAllKBFoldersInDropDownRibbonNewKB stored in the button's
  ''' SuperTip and creates an empty KB there. Under Resume Next a failed cast leaves cb as Nothing
  ''' and strFolder as Nothing, which compares equal to "" in VB, so nothing happens.
  ''' </summary>
  Private Sub ExecuteNewEmptyKB(ByVal sender As Object)
10:     On Error Resume Next

20:     Dim strFolder As String
30:     Dim cb As ADXRibbonButton = DirectCast(sender, ADXRibbonButton)

40:     strFolder = cb.SuperTip

50:     If strFolder <> "" Then
60:       AddNewEmptyToKBFolde(strFolder)
70:     End If

80:     Err.Clear()

90:     Exit Sub
' Location string reported by this handler.
Error_Handler:
100:    subGlobalErrorHandler(Err, Erl(), "Addin.ExecuteNavigateKBFolderRibbon", "")
  End Sub

  ''' <summary>
  ''' Same SuperTip pattern as ExecuteNewEmptyKB, but navigates to the folder path stored by
  ''' ListAllKBFoldersInDropDownRibbon. An empty path is ignored.
  ''' </summary>
  Private Sub ExecuteNavigateKBFolder(ByVal sender As Object)
10:     On Error Resume Next

20:     Dim strFolder As String
30:     Dim cb As ADXRibbonButton = DirectCast(sender, ADXRibbonButton)

40:     strFolder = cb.SuperTip

50:     If strFolder <> "" Then
60:       NavigateToKBFolder_Ribbon(strFolder)
70:     End If

80:     Err.Clear()

90:     Exit Sub
' Location string reported by this handler.
Error_Handler:
100:    subGlobalErrorHandler(Err, Erl(), "Addin.ExecuteNavigateKBFolderRibbon", "")
  End Sub

  ''' <summary>
  ''' Explorer-side publish buttons route here, so PublishItems_Ribbon receives True.
  ''' </summary>
  Private Sub ExecuteListsExplorerRibbon(sender As Object, control As IRibbonControl, pressed As Boolean)
    ExecuteListsExplorer(True, sender)
  End Sub

  ''' <summary>
  ''' Inspector-side publish buttons route here, so PublishItems_Ribbon receives False.
  ''' </summary>
  Private Sub ExecuteListsInspectorRibbon(sender As Object, control As IRibbonControl, pressed As Boolean)
    ExecuteListsExplorer(False, sender)
  End Sub

  ''' <summary>
  ''' Here SuperTip holds the list key from GetKeyFromConfiguredListObject, not a folder path. The
  ''' flag tells PublishItems_Ribbon whether the click came from the explorer or from an inspector.
  ''' </summary>
  Private Sub ExecuteListsExplorer(ByVal blnExplorer As Boolean, ByVal sender As Object)
10:     On Error Resume Next

20:     Dim strKey As String
30:     Dim cb As ADXRibbonButton = DirectCast(sender, ADXRibbonButton)

40:     strKey = cb.SuperTip

50:     If strKey <> "" Then
60:       PublishItems_Ribbon(blnExplorer, strKey)
70:     End If

80:     Err.Clear()

90:     Exit Sub
' Location string reported by this handler.
Error_Handler:
100:    subGlobalErrorHandler(Err, Erl(), "Addin.ExecuteListsExplorer", "")
  End Sub


  ''' <summary>
  ''' Errors are swallowed so that a failure in subEnd does not stop subEndClientAddin from running
  ''' during shutdown.
  ''' </summary>
  Private Sub AddinModule_AddinFinalize(sender As Object, e As System.EventArgs) Handles Me.AddinFinalize
10:     On Error Resume Next
20:     subEnd()

30:     subEndClientAddin()

40:     Err.Clear()
  End Sub

  ''' <summary>
  ''' Fills the shared globals that later handlers dereference: oua is used by the view menu and
  ''' ExecuteView, ounCurrNameSpace by InspectorClose, and intOutlookVersion by NewInspector and
  ''' ListAllViewsInDropDownRibbon. It must therefore complete before those events fire.
  ''' </summary>
  Private Sub AddinModule_AddinInitialize(sender As Object, e As System.EventArgs) Handles Me.AddinInitialize
10:     On Error GoTo Error_Handler
20:     objAddinInstance = CurrentInstance

30:     oua = DirectCast(OutlookApp, Microsoft.Office.Interop.Outlook.Application)

40:     ounCurrNameSpace = OutlookApp.GetNamespace("MAPI")

    ' The version is kept as an integer so callers can compare it numerically, for example the
    ' test against 12 in NewInspector and against 14 in the view menu.
    intOutlookVersion = mOutlookCode.OutlookVersion2(OutlookApp)

50:     Exit Sub
' Location string reported by this handler. A failure leaves the globals that were not yet
' assigned empty.
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Main.AddinModule_AddinInitialize", "")

  End Sub

  ''' <summary>
  ''' Creates objTeamSettings and loads it from the registry, then shows the hidden form topmost and
  ''' enables its startup timer. The dropdown builders and SetExplorerButtonsLicenseVisibility read
  ''' objTeamSettings, so they depend on this having run.
  ''' </summary>
  Private Sub AddinModule_AddinStartupComplete(sender As Object, e As System.EventArgs) Handles Me.AddinStartupComplete
10:     On Error GoTo Error_Handler

20:     objTeamSettings = New cTeamSettings

30:     objTeamSettings.ReadSettingsFromRegistry()

40:     fSilentForm.TopMost = True
50:     fSilentForm.Show()

60:     fSilentForm.timerStartup.Enabled = True

70:     Exit Sub
' Location string reported by this handler. Settings are read before the form is shown, so a
' settings failure also skips starting the timer.
Error_Handler:
80:     subGlobalErrorHandler(Err, Erl(), "Main.AddinModule_AddinStartupComplete", "")

  End Sub

  ''' <summary>
  ''' Runs before Office builds the ribbon, so the IdMso and InsertBeforeIdMso values set here
  ''' decide where the tabs and groups appear. For example, dedicated explorer tab 1 with placement
  ''' 0 clears IdMso, making a custom tab, and inserts it before "TabMail". Dedicated 0 with
  ''' placement 1 puts the group inside TabMail with no anchor, so it is appended. The values read
  ''' are assigned to integer fields by implicit conversion.
  ''' </summary>
  Private Sub AddinModule_OnRibbonBeforeCreate(sender As Object, ribbonId As String) Handles Me.OnRibbonBeforeCreate
10:     On Error GoTo Error_Handler

20:     InspectorRibbonPlacement = mCommonCodes.ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0")
30:     intUseDedicatedRibbonTabInspector = mCommonCodes.ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0")
40:     intUseDedicatedRibbonTabExplorer = mCommonCodes.ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0")
50:     ExplorerRibbonPlacement = mCommonCodes.ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0")

60:     ContextMenuOnTop = mCommonCodes.ReadSettingFromRegistry("", "intContextMenuOnTop", "1")

70:     If ContextMenuOnTop Then
80:       cmdSepContext1.InsertBeforeId = "Copy"
90:       dnPublishToC.InsertBeforeId = "Copy"
100:      cmdReplyWithKBC.InsertBeforeId = "Copy"
110:      cmdSepContext3.InsertBeforeId = "Copy"
120:    End If

130:    If intUseDedicatedRibbonTabExplorer = 0 Then
140:      objExplorerRibbonTab.IdMso = "TabMail"

150:      If ExplorerRibbonPlacement = 0 Then
160:        objExplorerRibbonTabGroup.InsertBeforeIdMso = "GroupMailNew"
170:      Else
180:        objExplorerRibbonTabGroup.InsertBeforeIdMso = ""
190:      End If


200:      objExplorerRibbonContactTab.IdMso = "TabContacts"
210:      If ExplorerRibbonPlacement = 0 Then
220:        objExplorerRibbonContactTabGroup.InsertBeforeIdMso = "GroupContactsNew"
230:      Else
240:        objExplorerRibbonContactTabGroup.InsertBeforeIdMso = ""
250:      End If
260:    Else
270:      objExplorerRibbonTab.IdMso = ""
280:      If ExplorerRibbonPlacement = 0 Then
290:        objExplorerRibbonTab.InsertBeforeIdMso = "TabMail"
300:      Else
310:        objExplorerRibbonTab.InsertBeforeIdMso = ""
320:      End If

330:      objExplorerRibbonContactTab.IdMso = ""
340:      If ExplorerRibbonPlacement = 0 Then
350:        objExplorerRibbonContactTab.InsertBeforeIdMso = "TabContacts"
360:      Else
370:        objExplorerRibbonContactTab.InsertBeforeIdMso = ""
380:      End If

390:    End If

400:    objExplorerRibbonTabGroup.Caption = "Team Knowledgebase (" & fncAppVersion() & ")"
410:    objExplorerRibbonContactTabGroup.Caption = "Team Knowledgebase"

420:    RibbonInspectorTabGroup.Caption = "Team Knowledgebase (" & fncAppVersion() & ")"

430:    Exit Sub
' Location string reported by this handler. A failure partway leaves the remaining ribbon elements
' at their designer settings.
Error_Handler:
440:    subGlobalErrorHandler(Err, Erl(), "AddinModule_OnRibbonBeforeCreate", "")
  End Sub


  ''' <summary>
  ''' Fills the three placeholders in a caption template. Replace swaps every occurrence, and
  ''' TicketID is converted to text implicitly. For example, "KB [KB_ID] in [LIST_NAME]" with 42 and
  ''' "Docs" gives "KB 42 in Docs".
  ''' </summary>
  Private Function GetSubtitutedCaption(strRaw As String, TicketID As Integer, strListName As String, strSiteURL As String) As String

    ' A template without placeholders comes back unchanged.
    Dim strCaption As String

    ' The placeholders are matched with the default case-sensitive comparison, so "[kb_id]" would
    ' be left unchanged.
    strCaption = Replace(strRaw, "[KB_ID]", TicketID)
    ' Substitution runs in a fixed order: ID first, then list name, then list URL.
    strCaption = Replace(strCaption, "[LIST_NAME]", strListName)
    ' The site URL is inserted last, after the ID and list-name placeholders have already been
    ' filled.
    strCaption = Replace(strCaption, "[LIST_URL]", strSiteURL)

    ' Returns the fully substituted caption.
    GetSubtitutedCaption = strCaption

  End Function

  ''' <summary>
  ''' Adjusts inspector ribbon placement and captions only for supported mail message classes,
  ''' compared in upper case. When the built-in tab is used with placement 0, Outlook version 12 or
  ''' later anchors the group before "GroupRespond" and earlier versions before "GroupMailDelete".
  ''' For example, version 14 gives "GroupRespond". Unsupported items only have their reference
  ''' released.
  ''' </summary>
  Private Sub adxOutlookEvents_NewInspector(sender As Object, inspector As Object, folderName As String) Handles adxOutlookEvents.NewInspector
10:     On Error GoTo Error_Handler

20:     Dim strMessageClass As String
30:     Dim objItem As Object = inspector.CurrentItem

40:     If objItem IsNot Nothing Then
50:       strMessageClass = UCase(objItem.MessageClass)
60:       If IsSupportedMailMessageClass(strMessageClass) Then
70:         If intUseDedicatedRibbonTabInspector = 0 Then
80:           RibbonInspectorTab.IdMso = "TabReadMessage"
90:           If InspectorRibbonPlacement = 0 Then
100:            If intOutlookVersion >= 12 Then
110:              RibbonInspectorTabGroup.InsertBeforeIdMso = "GroupRespond"
120:            Else
130:              RibbonInspectorTabGroup.InsertBeforeIdMso = "GroupMailDelete"
140:            End If
150:          Else
160:            RibbonInspectorTabGroup.InsertBeforeIdMso = ""
170:          End If
180:        End If

190:        dnPublishToI.Caption = LANG_RAISE_TICKET_IN
200:        dnPublishToI.SuperTip = LANG_RAISE_TO_TT

220:        cmdReplyWithKBI.Caption = LANG_REPLY_WITH_KB

240:      End If

250:      ReleaseCOM(objItem)
260:    End If

270:    Exit Sub
' Location string reported by this handler. A failure after fetching the item skips ReleaseCOM.
Error_Handler:
280:    subGlobalErrorHandler(Err, Erl(), "Addin.NewInspector", "")

  End Sub

  ''' <summary>
  ''' Builds the explorer publish menu from the configured lists.
  ''' </summary>
  Private Sub dnPublishToE_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnPublishToE.OnCreate
    ' The third argument True makes clicks route to ExecuteListsExplorerRibbon and makes the
    ' builder refresh the explorer publish menus.
    ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListE", True)
  End Sub

  ''' <summary>
  ''' The context-menu publish menu uses the explorer flow.
  ''' </summary>
  Private Sub dnPublishToC_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnPublishToC.OnCreate
    ' This call passes the same ID prefix and flag as the explorer menu, so it runs the same build
    ' and refresh path.
    ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListE", True)
  End Sub

  ''' <summary>
  ''' The inspector variant passes False, so clicks reach ExecuteListsInspectorRibbon and only
  ''' dnPublishToI's visibility is refreshed.
  ''' </summary>
  Private Sub dnPublishToI_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnPublishToI.OnCreate
    ' Passes the inspector ID prefix and the False flag to the shared builder.
    ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListI", False)
  End Sub


  ''' <summary>
  ''' Mail explorer folder menu. The optional contact flag stays False, so dnKBFolders is the menu
  ''' whose visibility is toggled.
  ''' </summary>
  Private Sub dnKBFolders_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnKBFolders.OnCreate
    ' Passes only the mail ID prefix, leaving the contact flag at its default.
    ListAllKBFoldersInDropDownRibbon(e, "cmdRibbonButtonNavigateKBFolderE")
  End Sub

  ''' <summary>
  ''' Contact explorer menu. Passing True makes the builder toggle and refresh dnKBFoldersC and the
  ''' contact tab instead.
  ''' </summary>
  Private Sub dnKBFoldersC_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnKBFoldersC.OnCreate
    ' Although this is the contact menu, the builder still reads objConfiguredListsMail, so both
    ' menus list the same folders.
    ListAllKBFoldersInDropDownRibbon(e, "cmdRibbonButtonNavigateKBFolderContactE", True)
  End Sub

  ''' <summary>
  ''' Builds the new-KB menu, whose buttons create an empty KB in the chosen folder.
  ''' </summary>
  Private Sub dnNewKBE_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnNewKBE.OnCreate
    ' Passes the ID prefix for the generated new-KB buttons.
    ListAllKBFoldersInDropDownRibbonNewKB(e, "cmdRibbonButtonNewKBFolderE")
  End Sub


  ''' <summary>
  ''' Clears the menu and adds one button per configured list. IDs are numbered from 1 after the
  ''' prefix, for example "cmdRibbonButtonNewKBFolderE1" and "cmdRibbonButtonNewKBFolderE2", and
  ''' each button keeps the folder path in SuperTip for ExecuteNewEmptyKB. Enumeration stops at the
  ''' first Nothing value. Visibility is based on the dictionary count, not on the number of buttons
  ''' actually added.
  ''' </summary>
  Private Sub ListAllKBFoldersInDropDownRibbonNewKB(ByRef e As ADXRibbonCreateMenuEventArgs, ByVal strName As String)
10:     On Error GoTo Error_Handler

20:     Dim cb As AddinExpress.MSO.ADXRibbonButton = Nothing
30:     Dim oMF As cConfiguredList
40:     Dim dicCL As cConfiguredLists
50:     Dim GroupIndex As Integer
60:     Dim mx As Integer = 0
70:     Dim strFolder As String

80:     e.Clear()

90:     dicCL = mVariables.objTeamSettings.objConfiguredListsMail

100:    GroupIndex = 0

110:    On Error GoTo Error_Handler

120:    mx = dicCL.DicList.Count

130:    If mx > 0 Then
140:      For Each oMF In dicCL.DicList.Values
150:        If oMF Is Nothing Then Exit For
160:        GroupIndex = GroupIndex + 1
170:        strFolder = oMF.FolderPath
180:        cb = New AddinExpress.MSO.ADXRibbonButton(components)

190:        With cb
200:          .Caption = oMF.FolderName
210:          .ImageList = Me.il16
220:          .Image = 2
230:          .Id = strName & GroupIndex
240:          .SuperTip = strFolder
250:          .Description = "Generate new KB article in KB Folder '" & oMF.FolderPath
260:        End With

        ' Every generated button shares this one handler. The folder is told apart only through
        ' the SuperTip of the sender.
        AddHandler cb.OnClick, AddressOf ExecuteNewEmptyKBRibbon
270:        e.AddControl(cb)

280:      Next
290:    End If

300:    If mx > 0 Then
310:      dnNewKBE.Visible = True
320:    Else
330:      dnNewKBE.Visible = False
340:    End If

350:    DirectCast(dnNewKBE, ADXRibbonCustomControl).Invalidate()
360:    DirectCast(objExplorerRibbonTabGroup, ADXRibbonCustomControl).Invalidate()
370:    DirectCast(objExplorerRibbonTab, ADXRibbonCustomControl).Invalidate()

380:    Exit Sub
' Location string reported by this handler. A failure mid-loop leaves the menu with only the
' buttons added so far.
Error_Handler:
390:    subGlobalErrorHandler(Err, Erl(), "Toolbar.Explorer.ListAllKBFoldersInDropDownRibbon", "")
  End Sub


  ''' <summary>
  ''' Shared by the mail and contact folder menus. The list-building loop is identical, and only the
  ''' visibility and invalidation targets differ by blnContactFolder. An empty list hides the chosen
  ''' menu, and the control, its group and its tab are all invalidated so Office redraws them.
  ''' </summary>
  Private Sub ListAllKBFoldersInDropDownRibbon(ByRef e As ADXRibbonCreateMenuEventArgs, ByVal strName As String, Optional blnContactFolder As Boolean = False)
10:     On Error GoTo Error_Handler

20:     Dim cb As AddinExpress.MSO.ADXRibbonButton = Nothing
30:     Dim oMF As cConfiguredList
40:     Dim dicCL As cConfiguredLists
50:     Dim GroupIndex As Integer
60:     Dim mx As Integer = 0
70:     Dim strFolder As String

80:     e.Clear()

90:     dicCL = mVariables.objTeamSettings.objConfiguredListsMail

100:    GroupIndex = 0

110:    On Error GoTo Error_Handler

120:    mx = dicCL.DicList.Count

130:    If mx > 0 Then

140:      For Each oMF In dicCL.DicList.Values
150:        If oMF Is Nothing Then Exit For
160:        GroupIndex = GroupIndex + 1
170:        strFolder = oMF.FolderPath
180:        cb = New AddinExpress.MSO.ADXRibbonButton(components)

190:        With cb
200:          .Caption = oMF.FolderName
210:          .ImageList = Me.il16
220:          .Image = 2
230:          .Id = strName & GroupIndex
240:          .SuperTip = strFolder
250:          .Description = "Navigate to the KB Folder '" & oMF.FolderPath
260:        End With

        ' Clicking navigates to the folder path kept in this button's SuperTip.
        AddHandler cb.OnClick, AddressOf ExecuteNavigateKBFolderRibbon
270:        e.AddControl(cb)

280:      Next

290:    End If

300:    If Not blnContactFolder Then
310:      If mx > 0 Then
320:        dnKBFolders.Visible = True
330:      Else
340:        dnKBFolders.Visible = False
350:      End If

360:      DirectCast(dnKBFolders, ADXRibbonCustomControl).Invalidate()
370:      DirectCast(objExplorerRibbonTabGroup, ADXRibbonCustomControl).Invalidate()
380:      DirectCast(objExplorerRibbonTab, ADXRibbonCustomControl).Invalidate()
390:    Else
400:      If mx > 0 Then
410:        dnKBFoldersC.Visible = True
420:      Else
430:        dnKBFoldersC.Visible = False
440:      End If

450:      DirectCast(dnKBFoldersC, ADXRibbonCustomControl).Invalidate()
460:      DirectCast(objExplorerRibbonContactTabGroup, ADXRibbonCustomControl).Invalidate()
470:      DirectCast(objExplorerRibbonContactTab, ADXRibbonCustomControl).Invalidate()
480:    End If


490:    Exit Sub
' Location string reported by this handler.
Error_Handler:
500:    subGlobalErrorHandler(Err, Erl(), "Toolbar.Explorer.ListAllKBFoldersInDropDownRibbon", "")
  End Sub

  ''' <summary>
  ''' Builds the publish menus. Each button keeps the configured list's key in SuperTip, and
  ''' blnExplorer picks both the click handler and which menus are shown. A non-empty list normally
  ''' shows the menu, but a non-admin user with the team flag that forbids generating KBs gets it
  ''' hidden anyway. For example, three lists, non-admin and the flag set results in a hidden menu.
  ''' </summary>
  Private Sub ListAllSPSitesInDropDownRibbon(ByRef e As ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByVal blnExplorer As Boolean)
10:     On Error GoTo Error_Handler

20:     Dim cb As AddinExpress.MSO.ADXRibbonButton = Nothing
30:     Dim oMF As cConfiguredList
40:     Dim dicCL As cConfiguredLists
    ' Running counter that makes each generated button ID unique within the menu.
    Dim GroupIndex As Integer
50:     Dim mx As Integer = 0
60:     Dim strKey As String

70:     e.Clear()

80:     dicCL = mVariables.objTeamSettings.objConfiguredListsMail

90:     GroupIndex = 0

100:    On Error GoTo Error_Handler
    ' The count alone decides visibility below, even if the loop exits early.
    mx = dicCL.DicList.Count

110:    If mx > 0 Then

120:      For Each oMF In dicCL.DicList.Values
130:        If oMF Is Nothing Then Exit For
140:        GroupIndex = GroupIndex + 1
150:        strKey = GetKeyFromConfiguredListObject(oMF)
160:        cb = New AddinExpress.MSO.ADXRibbonButton(components)

170:        With cb
180:          .Caption = oMF.FolderName
190:          .ImageList = Me.il16
          ' Image index in il16, shared with the folder menus.
          .Image = 2
200:          .Id = strName & GroupIndex
210:          .SuperTip = strKey
220:          .Description = "Create KBs from the selected mails under the KB Folder '" & oMF.FolderPath
230:        End With

        ' Chooses the adapter that passes True or False on to PublishItems_Ribbon.
        If blnExplorer = True Then
240:          AddHandler cb.OnClick, AddressOf ExecuteListsExplorerRibbon
250:        Else
260:          AddHandler cb.OnClick, AddressOf ExecuteListsInspectorRibbon
270:        End If

280:        e.AddControl(cb)

290:      Next

300:    End If

310:    If blnExplorer Then


320:      If mx > 0 Then
330:        dnPublishToE.Visible = True
340:        dnPublishToC.Visible = True
350:      Else
360:        dnPublishToE.Visible = False
370:        dnPublishToC.Visible = False
380:      End If

390:      If Not mCommonCodes.AdminMode Then
400:        If objTeamSettings.intDontAllowUsersToGenerateKBs Then
410:          dnPublishToE.Visible = False
420:          dnPublishToC.Visible = False
430:        End If
440:      End If

      ' Invalidation makes Office redraw the menu with the visibility just set.
      DirectCast(dnPublishToE, ADXRibbonCustomControl).Invalidate()
      ' The context-menu copy must also be redrawn, because its visibility was changed together
      ' with the explorer menu.
      DirectCast(dnPublishToC, ADXRibbonCustomControl).Invalidate()

450:      DirectCast(objExplorerRibbonTabGroup, ADXRibbonCustomControl).Invalidate()
460:      DirectCast(objExplorerRibbonTab, ADXRibbonCustomControl).Invalidate()
470:    Else
480:      If mx > 0 Then
490:        dnPublishToI.Visible = True
500:      Else
510:        dnPublishToI.Visible = False
520:      End If

530:      If Not mCommonCodes.AdminMode Then
540:        If objTeamSettings.intDontAllowUsersToGenerateKBs Then
550:          dnPublishToI.Visible = False
560:        End If
570:      End If

      ' Inspector branch: only the inspector menu, group and tab are redrawn.
      DirectCast(dnPublishToI, ADXRibbonCustomControl).Invalidate()

580:      DirectCast(RibbonInspectorTabGroup, ADXRibbonCustomControl).Invalidate()
590:      DirectCast(RibbonInspectorTab, ADXRibbonCustomControl).Invalidate()
600:    End If

610:    Exit Sub
' Location string reported by this handler.
Error_Handler:
620:    subGlobalErrorHandler(Err, Erl(), "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon", "")
  End Sub

  ''' <summary>
  ''' Admin ribbon buttons each open one admin section by enumeration value.
  ''' </summary>
  Private Sub cmdAdminSettingsDataSourceE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAdminSettingsDataSourceE.OnClick
    subLoadSectionAdmin(mVariables.eAdminSections.KB_Settings_Data_Source)
  End Sub

  ''' <summary>
  ''' Opens the KB folders configuration section.
  ''' </summary>
  Private Sub cmdAdminConfigureCommonListsE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAdminConfigureCommonListsE.OnClick
    subLoadSectionAdmin(eAdminSections.KB_Folders_Configuration)
  End Sub

  ''' <summary>
  ''' Opens the problems list section.
  ''' </summary>
  Private Sub cmdAdminProblemsListE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAdminProblemsListE.OnClick
    subLoadSectionAdmin(eAdminSections.Problems_List)
  End Sub

  ''' <summary>
  ''' Opens the custom fields section.
  ''' </summary>
  Private Sub cmdAdminCustomFieldsE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAdminCustomFieldsE.OnClick
    subLoadSectionAdmin(eAdminSections.CustomFields)
  End Sub

  ''' <summary>
  ''' Opens the templates manager section.
  ''' </summary>
  Private Sub cmdAdminTemplatesManagerE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAdminTemplatesManagerE.OnClick
    subLoadSectionAdmin(eAdminSections.TemplatesManager)
  End Sub


  ''' <summary>
  ''' Opens the settings configuration section.
  ''' </summary>
  Private Sub cmdAdminConfigureSettingsE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAdminConfigureSettingsE.OnClick
    subLoadSectionAdmin(eAdminSections.DIYSettings_Configuration)
  End Sub

  ''' <summary>
  ''' Client-side buttons open a section through subLoadSectionClient with an action mode.
  ''' </summary>
  Private Sub cmdTeamSettingsDataSourceE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdTeamSettingsDataSourceE.OnClick
    subLoadSectionClient(enActionMode.DataSource)
  End Sub

  ''' <summary>
  ''' Opens the user's local preferences.
  ''' </summary>
  Private Sub cmdSettingsE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSettingsE.OnClick
    showMyLocalPreferences()
  End Sub

  ''' <summary>
  ''' Client-side templates manager.
  ''' </summary>
  Private Sub cmdTemplatesE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdTemplatesE.OnClick
    subLoadSectionClient(enActionMode.TEMPLATES_MANAGER)
  End Sub

  ''' <summary>
  ''' Help and information buttons delegate directly to shared routines.
  ''' </summary>
  Private Sub cmdHelpTopicsE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdHelpTopicsE.OnClick
    OpenHelpManual()
  End Sub

  ''' <summary>
  ''' Shows licence information.
  ''' </summary>
  Private Sub cmdRegisterE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdRegisterE.OnClick
    subLicenseInformation()
  End Sub

  ''' <summary>
  ''' Opens the video tours.
  ''' </summary>
  Private Sub cmdVideoTourE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdVideoTourE.OnClick
    subVideoTours()
  End Sub


  ''' <summary>
  ''' Opens the product page.
  ''' </summary>
  Private Sub cmdProductPageE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdProductPageE.OnClick
    subVisitProductPage()
  End Sub

  ''' <summary>
  ''' Shows the About dialog.
  ''' </summary>
  Private Sub cmdAboutE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdAboutE.OnClick
    showAboutDialog()
  End Sub

  ''' <summary>
  ''' Forces Office to re-query the dynamic menus, which fires their OnCreate handlers again so they
  ''' are rebuilt from current settings. Call it after the configured lists change.
  ''' </summary>
  Public Sub InvalidateRibbon()
10:     On Error Resume Next

20:     objSelectedItem = Nothing
60:     Err.Clear()


70:     On Error GoTo Error_Handler

80:     DirectCast(dnPublishToE, ADXRibbonCustomControl).Invalidate()
    ' The context-menu publish menu is invalidated separately from the explorer one, so both pick
    ' up changes.
    DirectCast(dnPublishToC, ADXRibbonCustomControl).Invalidate()

    ' Invalidating the folder menus makes their OnCreate run again on next open.
    DirectCast(dnKBFolders, ADXRibbonCustomControl).Invalidate()
    ' The contact folder menu is rebuilt from the same list as the mail one.
    DirectCast(dnKBFoldersC, ADXRibbonCustomControl).Invalidate()
    ' The new-KB menu is refreshed the same way.
    DirectCast(dnNewKBE, ADXRibbonCustomControl).Invalidate()

90:     DirectCast(objExplorerRibbonTab, ADXRibbonCustomControl).Invalidate()

100:    If Not RibbonInspectorTab Is Nothing Then
110:      DirectCast(RibbonInspectorTab, ADXRibbonCustomControl).Invalidate()
120:    End If


160:    Exit Sub
' Location string reported by this handler. An error stops the remaining invalidations.
Error_Handler:
170:    subGlobalErrorHandler(Err, Erl(), "Addin.InvalidateRibbon", "")
  End Sub

  ''' <summary>
  ''' The body holds nothing beyond the error wrapper, so property changes on the explorer tab pass
  ''' through unaltered.
  ''' </summary>
  Private Sub objExplorerRibbonTab_PropertyChanging(sender As Object, e As ADXRibbonPropertyChangingEventArgs) Handles objExplorerRibbonTab.PropertyChanging
10:     On Error GoTo Error_Handler

50:     Exit Sub
' Location string reported by this handler.
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Addin.objExplorerRibbonTab_PropertyChanging", "")
  End Sub

  ''' <summary>
  ''' Inspector-side reply passes False. Explorer and context-menu reply buttons pass True.
  ''' </summary>
  Private Sub cmdReplyWithKBI_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBI.OnClick
    ' Calls the shared reply routine in inspector mode.
    ReplyEmailWithKB(False)
  End Sub

  ''' <summary>
  ''' Errors are ignored so that Outlook's shutdown is not interrupted.
  ''' </summary>
  Private Sub adxOutlookEvents_Quit(sender As Object, e As EventArgs) Handles adxOutlookEvents.Quit
10:     On Error Resume Next

    ' Stops the add-in's helper processes as Outlook quits.
    subKillAllTITProcesses()


80:     Err.Clear()

90:     Exit Sub
' Location string reported by this handler.
Error_Handler:
100:    subGlobalErrorHandler(Err, Erl(), "AddinModule.Outlook_Quit", "")
  End Sub

  ''' <summary>
  ''' False is passed to the update check.
  ''' </summary>
  Private Sub cmdCheckUpdate_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdCheckUpdate.OnClick
    ' Runs the update check with False.
    subCheckUpgrade(False)
  End Sub

  ''' <summary>
  ''' Same update check with the simplified signature used by non-ribbon callers.
  ''' </summary>
  Private Sub cmdCheckUpdateC_Click(sender As Object)
    ' Runs the update check with False.
    subCheckUpgrade(False)
  End Sub

  ''' <summary>
  ''' Watches closing inspectors for unsaved, unsent reply drafts. Only a MailItem whose parent
  ''' folder matches the default Drafts folder by both EntryID and StoreID, and whose
  ''' BillingInformation is "TKB_REPLY", qualifies. Under Resume Next a non-mail item fails the
  ''' typed assignment, leaves objCurrentMail as Nothing and is skipped.
  ''' </summary>
  Private Sub adxOutlookEvents_InspectorClose(sender As Object, inspector As Object, folderName As String) Handles adxOutlookEvents.InspectorClose
10:     On Error GoTo Error_Handler

20:     Dim strEntryID As String = ""
30:     Dim strTicketStatus As String
40:     Dim objCurrentMail As Microsoft.Office.Interop.Outlook.MailItem = Nothing
50:     Dim objDraftFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
60:     Dim objCurrentFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing

70:     On Error Resume Next

80:     objCurrentMail = inspector.currentitem

90:     If objCurrentMail IsNot Nothing Then
100:      strEntryID = objCurrentMail.EntryID

110:      If strEntryID <> "" Then

120:        objDraftFolder = ounCurrNameSpace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDrafts)

130:        objCurrentFolder = DirectCast(objCurrentMail.Parent, Microsoft.Office.Interop.Outlook.MAPIFolder)

140:        If objCurrentFolder.EntryID = objDraftFolder.EntryID And objCurrentFolder.StoreID = objDraftFolder.StoreID Then

150:          strTicketStatus = objCurrentMail.BillingInformation

160:          If strTicketStatus = "TKB_REPLY" Then

170:            On Error GoTo Error_Handler

            ' Both checks must fail before the draft is queued. A saved or sent item is left
            ' alone.
            If Not objCurrentMail.Saved Then
180:              If Not objCurrentMail.Sent Then
190:                If Not dicDraftMailsToDelete.ContainsKey(strEntryID) Then
200:                  dicDraftMailsToDelete.Add(strEntryID, strEntryID)
                  ' The entry ID is added once per draft, and the draft-monitor timer on the
                  ' hidden form is started to handle the queue.
                  fSilentForm.timerDraftMonitor.Enabled = True
220:                End If
230:                objCurrentMail = Nothing
240:              End If
            End If

250:          End If

260:        End If

270:        objDraftFolder = Nothing
280:        objCurrentFolder = Nothing

290:      End If

      ' Releases the item whenever one was obtained. If it was queued, the reference has already
      ' been set to Nothing.
      ReleaseCOM(objCurrentMail)
300:    End If

310:    Exit Sub
' Location string reported by this handler.
Error_Handler:
320:    subGlobalErrorHandler(Err, Erl(), "Addin.adxOutlookEvents_InspectorClose", "")


  End Sub

  ''' <summary>
  ''' Maps the stored setting to the form's inspector layout. Zero selects layout value 4 and any
  ''' other number selects 3. Errors are ignored.
  ''' </summary>
  Public Sub setKBFormLayOut(intLayout As Integer)
10:     On Error Resume Next

20:     If intLayout = 0 Then
30:       KBForm.InspectorLayout = CType(4, ADXOlInspectorLayout)
40:     Else
50:       KBForm.InspectorLayout = CType(3, ADXOlInspectorLayout)
60:     End If

70:     Err.Clear()
  End Sub

  ''' <summary>
  ''' Inverse of setKBFormLayOut. Layout 4 reads back as 0 and anything else as 1, so setting 0 then
  ''' reading returns 0, while setting 7 reads back as 1.
  ''' </summary>
  Public Function getKBFormLayOut() As Integer
10:     On Error Resume Next

20:     Dim intLayout As Integer = 0

30:     If KBForm.InspectorLayout = CType(4, ADXOlInspectorLayout) Then
40:       intLayout = 0
50:     Else
60:       intLayout = 1
70:     End If

80:     Return intLayout

90:     Err.Clear()
  End Function


  ''' <summary>
  ''' Explorer context-menu reply, explorer mode.
  ''' </summary>
  Private Sub cmdReplyWithKBC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBC.OnClick
    ' Calls the shared reply routine with True.
    ReplyEmailWithKB(True)
  End Sub

  ''' <summary>
  ''' Opens the knowledge base site.
  ''' </summary>
  Private Sub cmdKBSiteE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdKBSiteE.OnClick
    subKBSite()
  End Sub

  ''' <summary>
  ''' Checks the support subscription.
  ''' </summary>
  Private Sub cmdSupportSubscriptionE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSupportSubscriptionE.OnClick
    subCheckSupportSubscription()
  End Sub

  ''' <summary>
  ''' A second explorer reply button with the same behaviour.
  ''' </summary>
  Private Sub cmdReplyWithKBE2_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBE2.OnClick
    ' Calls the shared reply routine with True.
    ReplyEmailWithKB(True)
  End Sub

  ''' <summary>
  ''' Opens the team settings section on the client side.
  ''' </summary>
  Private Sub cmdSyncSettingsE_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSyncSettingsE.OnClick
    subLoadSectionClient(enActionMode.TeamSettings)
  End Sub

  ''' <summary>
  ''' Another explorer reply button, again in explorer mode.
  ''' </summary>
  Private Sub cmdReplyWithKBEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBEC.OnClick
    ' Calls the shared reply routine with True.
    ReplyEmailWithKB(True)
  End Sub

  ''' <summary>
  ''' Builds the views menu when it opens.
  ''' </summary>
  Private Sub dnViews_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnViews.OnCreate
    ' Generated folder-view buttons get IDs made of this prefix plus a running number.
    ListAllViewsInDropDownRibbon(e, "cmdRibbonButtonViewsE")
  End Sub


  ''' <summary>
  ''' Fills the views menu only for folders whose default item type is mail or post. It adds four
  ''' fixed views with IDs starting "cmdDefinedView", a separator, then the folder's own views whose
  ''' names are not already in mViews.objViewList. If ActiveExplorer fails under Resume Next, the
  ''' folder stays Nothing, the item-type test errors and is skipped, blnFolderWithViews stays False
  ''' and the menu is left empty. The explorer reference is released with ReleaseCOM only when the
  ''' Outlook version is above 14.
  ''' </summary>
  Private Sub ListAllViewsInDropDownRibbon(ByVal e As ADXRibbonCreateMenuEventArgs, ByVal strName As String)
10:     On Error GoTo Error_Handler

20:     Dim OutlookView As Outlook.View = Nothing
30:     Dim index As Integer = 0
40:     Dim mdiMAPIFolderView As Outlook.MAPIFolder = Nothing
50:     Dim dnStatus As ADXRibbonButton = Nothing
60:     Dim blnFolderWithViews As Boolean = False
70:     Dim oFE As Outlook.Explorer = Nothing
80:     Dim RibbonView1 As New ADXRibbonButton
90:     Dim RibbonView2 As New ADXRibbonButton
100:    Dim RibbonView3 As New ADXRibbonButton
110:    Dim RibbonView4 As New ADXRibbonButton
220:    Dim RibbonViewS2 As New ADXRibbonMenuSeparator

230:    e.Clear()

240:    On Error Resume Next

250:    oFE = oua.ActiveExplorer

260:    mdiMAPIFolderView = DirectCast(oFE.CurrentFolder, Outlook.MAPIFolder)


270:    If mdiMAPIFolderView.DefaultItemType = Outlook.OlItemType.olMailItem Or mdiMAPIFolderView.DefaultItemType = Outlook.OlItemType.olPostItem Then
280:      blnFolderWithViews = True
290:    End If

300:    If blnFolderWithViews = False Then Exit Sub

310:    Err.Clear()
320:    On Error GoTo Error_Handler

330:    If Not mdiMAPIFolderView Is Nothing Then

340:      With RibbonView1
350:        .Id = "cmdDefinedView1"
360:        .ImageMso = GetSelectedViewImage("KB Articles ID")
370:        .Caption = "KB Articles ID"
380:        AddHandler RibbonView1.OnClick, AddressOf ExecuteView
390:        e.AddControl(RibbonView1)
400:      End With

410:      With RibbonView2
420:        .Id = "cmdDefinedView2"
430:        .ImageMso = GetSelectedViewImage("Categories and Types")
440:        .Caption = "Categories and Types"
450:        AddHandler RibbonView2.OnClick, AddressOf ExecuteView
460:        e.AddControl(RibbonView2)
470:      End With

480:      With RibbonView3
490:        .Id = "cmdDefinedView3"
500:        .ImageMso = GetSelectedViewImage("Authors")
510:        .Caption = "Authors"
520:        AddHandler RibbonView3.OnClick, AddressOf ExecuteView
530:        e.AddControl(RibbonView3)
540:      End With

550:      With RibbonView4
560:        .Id = "cmdDefinedView4"
570:        .ImageMso = GetSelectedViewImage("KB Articles Status")
580:        .Caption = "KB Articles Status"
590:        AddHandler RibbonView4.OnClick, AddressOf ExecuteView
600:        e.AddControl(RibbonView4)
610:      End With

1320:     With RibbonViewS2
1330:       .Id = "cmdSep1234"
1340:       e.AddControl(RibbonViewS2)
1350:     End With


1410:     For Each OutlookView In mdiMAPIFolderView.Views
1420:       If mViews.objViewList.dicList.ContainsKey(OutlookView.Name) = False Then

1430:         index = index + 1

1440:         dnStatus = New ADXRibbonButton

1450:         With dnStatus
1460:           .Id = strName & index
1470:           .ImageMso = GetSelectedViewImage(OutlookView.Name)
1480:           .Caption = OutlookView.Name
1490:           AddHandler dnStatus.OnClick, AddressOf ExecuteView
1500:           e.AddControl(dnStatus)
1510:         End With

        End If
1520:     Next OutlookView

1530:     OutlookView = Nothing

1540:   End If

1550:   mdiMAPIFolderView = Nothing
1560:   If intOutlookVersion > 14 Then ReleaseCOM(oFE)
1570:   oFE = Nothing


1580:   Exit Sub
' Location string reported by this handler.
Error_Handler:
1590:   subGlobalErrorHandler(Err, Erl(), "Toolbar.Explorer.ListAllViewsInDropDownRibbon", "")
  End Sub


  ''' <summary>
  ''' Applies the chosen view, then moves the checkmark. IDs containing "cmdDefinedView" go through
  ''' LoadView, and any other view is applied by name through the explorer's CurrentView. Every
  ''' non-separator control in dnViews loses its image before the clicked button gets "AcceptTask".
  ''' </summary>
  Private Sub ExecuteView(ByVal sender As Object, control As IRibbonControl, pressed As Boolean)
10:     On Error GoTo Error_Handler

20:     Dim cb As ADXRibbonButton = DirectCast(sender, ADXRibbonButton)
30:     Dim oExplorer As Object = Nothing

40:     oExplorer = oua.ActiveExplorer()

50:     Dim objCurFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = oExplorer.CurrentFolder

60:     If Not objCurFolder Is Nothing Then

70:       If cb IsNot Nothing Then
80:         Dim strView As String = cb.Caption

90:         If InStr(cb.Id, "cmdDefinedView") > 0 Then
100:          LoadView(objCurFolder, strView)
110:        Else
120:          strView = cb.Caption
130:          oExplorer.CurrentView = strView
140:        End If

150:        Dim oRC As Object = Nothing
160:        If dnViews.Controls.Count > 0 Then

170:          For Each oRC In dnViews.Controls

180:            If Not TypeOf oRC Is AddinExpress.MSO.ADXRibbonMenuSeparator Then
190:              oRC.ImageMso = ""
200:            End If

210:          Next oRC
220:        End If

230:        cb.ImageMso = "AcceptTask"
        ' Stored so that GetSelectedViewImage marks this view again the next time the menu is
        ' rebuilt.
        SelectedViewID = strView

240:        DirectCast(dnViews, ADXRibbonCustomControl).Invalidate()

250:      End If
    End If

260:    objCurFolder = Nothing

280:    oExplorer = Nothing

290:    Exit Sub
' Location string reported by this handler.
Error_Handler:
300:    subGlobalErrorHandler(Err, Erl(), "Addin.ExecuteView", "")
  End Sub

  ''' <summary>
  ''' Builds a pipe-delimited command for PeldeNor.PelviVanClient with nine fields: code, encoded user
  ''' name, encoded email, folder path, then five empty fields. Only the name and the email go
  ''' through EncodeValue. Every space is then replaced by "*", including spaces inside the folder
  ''' path, e.g. "\\PelviVan\Articles" becomes "\\Team*KB\Articles".
  ''' </summary>
  Private Sub cbEnsureIDs_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cbEnsureIDs.OnClick
10:     On Error GoTo Error_Handler

20:     Dim oExplorer As Object = Nothing
30:     Dim objCurFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing

40:     oExplorer = oua.ActiveExplorer()

50:     objCurFolder = oExplorer.CurrentFolder

60:     If Not objCurFolder Is Nothing Then

70:       Dim strFolder As String
80:       strFolder = objCurFolder.FolderPath

90:       On Error GoTo Error_Handler

100:      Dim strVariables As String
110:      strVariables = CMD_CODE_SERVER_GENERATES_IDS_8 & "|" & EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & strFolder & "|" & "||||"

120:      subExecute("PeldeNor.PelviVanClient", Replace(strVariables, " ", "*"))
130:    End If

140:    objCurFolder = Nothing


150:    Exit Sub
Error_Handler:
160:    subGlobalErrorHandler(Err, Erl(), "Addin.cbEnsureIDs_OnClick", "")
  End Sub

  ''' <summary>
  ''' Inspector insert button, using the same non-explorer reply mode as cmdReplyWithKBI.
  ''' </summary>
  Private Sub cmdInsertKB_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdInsertKB.OnClick
    ' Calls the shared reply routine with False.
    ReplyEmailWithKB(False)

  End Sub

  ''' <summary>
  ''' Acts only when an inline reply is open and both IDs were captured, so clicks after the inline
  ''' response has closed do nothing.
  ''' </summary>
  Private Sub cbInsertKBContextual_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cbInsertKBContextual.OnClick
10:     On Error GoTo Error_Handler

20:     If strInlineEntryID <> "" And strInlineStoreID <> "" Then
30:       ReplyEmailWithKBContextual(strInlineEntryID, strInlineStoreID)
40:     End If

50:     Exit Sub
' Location string reported by this handler.
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Main.cbInsertKBContextual_OnClick", "")

  End Sub

  ''' <summary>
  ''' An item that has never been saved has no EntryID, so it is saved once to obtain one. The store
  ''' ID is read from the parent folder only after an entry ID exists, keeping the pair consistent.
  ''' </summary>
  Private Sub adxOutlookEvents_ExplorerInlineResponse(sender As Object, itemObject As Object) Handles adxOutlookEvents.ExplorerInlineResponse
10:     On Error GoTo Error_Handler

20:     strInlineEntryID = itemObject.EntryID
30:     strInlineStoreID = ""

40:     If strInlineEntryID = "" Then
50:       itemObject.Save()
60:       strInlineEntryID = itemObject.EntryID
70:     End If

80:     If strInlineEntryID <> "" Then
90:       strInlineStoreID = itemObject.Parent.StoreID
100:    End If

110:    Exit Sub
' Location string reported by this handler. A failure leaves strInlineStoreID empty, which blocks
' the contextual insert.
Error_Handler:
120:    subGlobalErrorHandler(Err, Erl(), "AddinModule.adxOutlookEvents_ExplorerInlineResponse", "")
  End Sub

  ''' <summary>
  ''' Clearing both IDs disables the contextual insert once the inline reply closes.
  ''' </summary>
  Private Sub adxOutlookEvents_ExplorerInlineResponseClose(sender As Object, e As EventArgs) Handles adxOutlookEvents.ExplorerInlineResponseClose
    ' Clears the stored entry ID.
    strInlineEntryID = ""
    ' Clears the stored store ID.
    strInlineStoreID = ""
  End Sub

  ''' <summary>
  ''' The extended close event clears the same state, so either close notification resets it.
  ''' </summary>
  Private Sub adxOutlookEvents_ExplorerInlineResponseCloseEx(sender As Object, sourceObject As Object) Handles adxOutlookEvents.ExplorerInlineResponseCloseEx
    ' Clears the stored entry ID.
    strInlineEntryID = ""
    ' Clears the stored store ID.
    strInlineStoreID = ""

  End Sub

  ''' <summary>
  ''' Runs when FM initializes and resets one of its private fields.
  ''' </summary>
  Private Sub FM_OnInitialize() Handles FM.OnInitialize
    ' Reflection writes -1 into the non-public instance field "currentViewID" on FM's runtime
    ' type. InvokeMember throws if no such field exists.
    FM.GetType().InvokeMember("currentViewID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.SetField, Nothing, FM, New Object() {-1})
  End Sub


End Class
