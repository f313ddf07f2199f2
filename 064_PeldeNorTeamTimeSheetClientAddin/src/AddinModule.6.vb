' Drives the Team TimeSheet ribbon inside Outlook's explorer and inspector windows. Startup runs
' in a fixed order: AddinInitialize fills the shared globals and settings, OnRibbonBeforeCreate
' reads the registry to decide whether the add-in's groups sit inside Outlook's own tabs or in
' separate tabs, and AddinStartupComplete hides every explorer tab and starts the silent form's
' timer. After that, folder switches choose which tabs are visible from the folder's default item
' type. Selection changes pass the selected appointment or task to ShowAllControls and ShowFields.
' The blnRibbonLoaded flag blocks folder-switch handling until the ribbon has been set up.
Imports AddinExpress.OL
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports AddinExpress.MSO

Imports PeldeNor.TeamTimeSheetCommonSP.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommonSP
Imports PeldeNor.TeamTimeSheetCommonSP.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommonSP.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommonSP.mOutlookCode

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Private blnViewsEC_Loaded As Boolean = False


    ''' <summary>
    ''' Filled from the registry in OnRibbonBeforeCreate. 0 places the explorer groups inside
    ''' Outlook's built-in tabs; any other value gives them tabs of their own.
    ''' </summary>
    Public intUseDedicatedRibbonTabExplorer As Integer = 0
    Public intUseDedicatedRibbonTabInspector As Integer = 0

    ''' <summary>
    ''' Placement flags also come from the registry. 0 anchors the groups or tabs before fixed
    ''' built-in controls; any other value clears that anchor.
    ''' </summary>
    Public InspectorRibbonPlacement As Integer = 0
    Public ExplorerRibbonPlacement As Integer = 0

    ''' <summary>
    ''' Gate for ExplorerFolderSwitch. It is set in AddinInitialize for Outlook versions below 14
    ''' and otherwise in OnRibbonBeforeCreate.
    ''' </summary>
    Private blnRibbonLoaded As Boolean = False

    ''' <summary>
    ''' Creates the component container on first request, so every later call returns the same
    ''' instance.
    ''' </summary>
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        Return components
    End Function

    ''' <summary>
    ''' Runs during COM registration and hands the type to Add-in Express, which registers it with
    ''' Office.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunctionAttribute()> _
    Public Overloads Shared Sub AddinRegister(ByVal t As Type)
        ADXAddinModule.ADXRegister(t)
    End Sub

    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> _
    Public Overloads Shared Sub AddinUnregister(ByVal t As Type)
        ADXAddinModule.ADXUnregister(t)
    End Sub

    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

    Public Sub New()
        MyBase.New()

        ' Visual styles are enabled before InitializeComponent creates any controls, so the
        ' add-in's forms get themed controls.
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Shadows the base property and casts the running module to this class, so callers get the
    ''' ribbon members declared here.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            Return DirectCast(ADXAddinModule.CurrentInstance, AddinModule)
        End Get
    End Property

    Public ReadOnly Property OutlookApp() As Outlook._Application
        Get
            Return DirectCast(HostApplication, Outlook._Application)
        End Get
    End Property


    ''' <summary>
    ''' Rebuilds captions and icons, then forces a selection refresh. The forced flag skips the
    ''' check for an unchanged item, so the controls are redrawn even when the same item is still
    ''' selected.
    ''' </summary>
    Public Sub UpdateRibbons()

        subLoadCaptions()
        subSelectionChange(True)

    End Sub

    ''' <summary>
    ''' Chooses which explorer tabs are visible from the folder's default item type. Appointment
    ''' folders show the calendar tabs, task folders show the task tab, and all other folders hide
    ''' all four tabs and clear SelectedViewID.
    ''' </summary>
    Private Sub subTrackRequiredFolder(oufCurrentSelectFolder As Outlook.MAPIFolder, Optional blnSkip As Boolean = False)

        On Error GoTo err_Handler

        ' Try to catch a folder
        If Not oufCurrentSelectFolder Is Nothing Then

            'Toggle the tabs based on the current folder
            Select Case oufCurrentSelectFolder.DefaultItemType

                Case Outlook.OlItemType.olAppointmentItem

                    objTTSExplorerCalRibbonTab.Visible = True
                    objTTSExplorerTaskRibbonTab.Visible = False

                    ' This check reads the setting on objMySettings.
                    ' SetSupportToolbarVisibilityTask reads the module field that
                    ' OnRibbonBeforeCreate loads from the registry.
                    If objMySettings.intUseDedicatedRibbonTabExplorer = 0 Then
                        objTTSExplorerCalTableRibbonTab.Visible = True
                        objTTSExplorerCalContextualRibbonTab.Visible = True
                    Else
                        objTTSExplorerCalTableRibbonTab.Visible = False
                        objTTSExplorerCalContextualRibbonTab.Visible = False
                    End If

                    ' This handler is not switched back to err_Handler afterwards, so any later
                    ' error in this routine is skipped rather than reported.
                    On Error Resume Next

                    ' The view name is recorded only when the folder holds items. For an empty
                    ' calendar, SelectedViewID keeps the value from the previous folder.
                    If oufCurrentSelectFolder.Items.Count > 0 Then
                        SelectedViewID = oufCurrentSelectFolder.CurrentView.Name
                    End If

                    Err.Clear()

                    SelectedLayOutIDCalendar = AppointmentPreviewForm.ExplorerLayout

                Case Outlook.OlItemType.olTaskItem

                    objTTSExplorerCalRibbonTab.Visible = False
                    objTTSExplorerTaskRibbonTab.Visible = True

                    objTTSExplorerCalTableRibbonTab.Visible = False
                    objTTSExplorerCalContextualRibbonTab.Visible = False

                    On Error Resume Next

                    If oufCurrentSelectFolder.Items.Count > 0 Then
                        SelectedViewID = oufCurrentSelectFolder.CurrentView.Name
                    End If

                    Err.Clear()

                    SelectedLayOutIDTask = TaskPreviewForm.ExplorerLayout
                    ' Runs after the task tab is made visible, so AllowTaskItems can hide the tab
                    ' or its group again.
                    SetSupportToolbarVisibilityTask()


                Case Else

                    objTTSExplorerCalRibbonTab.Visible = False
                    objTTSExplorerTaskRibbonTab.Visible = False
                    objTTSExplorerCalTableRibbonTab.Visible = False
                    objTTSExplorerCalContextualRibbonTab.Visible = False

                    SelectedViewID = ""

            End Select

        End If

        ' Cleared when folder tracking finishes without reaching err_Handler, whichever item type
        ' was found.
        blnViewsEC_Loaded = False

        Exit Sub

err_Handler:

        subGlobalErrorHandler(Err, Erl(), "adxOutlookEvents_ExplorerFolderSwitch", "")


    End Sub


    ''' <summary>
    ''' AllowTaskItems = 0 hides the task controls and any other value shows them. The group is
    ''' toggled when it sits inside Outlook's Tasks tab, and the whole tab is toggled when it is a
    ''' tab of its own.
    ''' </summary>
    Private Sub SetSupportToolbarVisibilityTask()
        ' ** Toggles visibility of task features based upon whether the
        ' ** user is configured to use Task Items.

        Dim blnVisibility As Boolean

        On Error GoTo err_Handler

        If objMySettings.AllowTaskItems = 0 Then
            blnVisibility = False
        Else
            blnVisibility = True
        End If

        If intUseDedicatedRibbonTabExplorer = 0 Then

            objTTSExplorerTaskRibbonTabGroup.Visible = blnVisibility

        Else

            objTTSExplorerTaskRibbonTab.Visible = blnVisibility

        End If

        ' Invalidate makes the ribbon read the new visibility again. Without it, the change does
        ' not appear until the next refresh.
        objTTSExplorerTaskRibbonTab.Invalidate()

        Exit Sub

err_Handler:

        subGlobalErrorHandler(Err, Erl(), "AddinModule_SetSupportToolbarVisibilityTask", "")
    End Sub

    ''' <summary>
    ''' Runs on every explorer folder change. It resolves the explorer's current folder and passes
    ''' it to subTrackRequiredFolder.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerFolderSwitch(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerFolderSwitch

        Dim oufCurrentSelectFolder As Outlook.MAPIFolder = Nothing

        ' poor old Outlook tries to force something in Explorer window when ad-hoc views are turned off (GP, Tasks Views etc) - ignore this
        ' After installing O365 x64 Outlook 2016 this happens at every change of folder - conflicts with another addin
        ' so now requires us to have the  Me.blnRibbonLoaded = True  so the ribbon has loaded

        On Error GoTo err_Handler

        ' Folder switches that arrive before the ribbon is built are ignored, because the tabs
        ' they would change are not configured yet.
        If Not blnRibbonLoaded Then
            Exit Sub
        End If

        oufCurrentSelectFolder = Nothing
        On Error Resume Next
        ' The explorer arrives as Object, so CurrentFolder is resolved late. A failure leaves the
        ' folder as Nothing and the event ends quietly.
        oufCurrentSelectFolder = explorer.CurrentFolder

        ' ignore errors here
        Err.Clear()
        On Error GoTo err_Handler

        ' Try to catch a folder
        If Not oufCurrentSelectFolder Is Nothing Then
            subTrackRequiredFolder(oufCurrentSelectFolder)
        End If

        oufCurrentSelectFolder = Nothing

        Exit Sub

err_Handler:

        subGlobalErrorHandler(Err, Erl(), "Explorer.adxOutlookEvents_ExplorerFolderSwitch", "")

    End Sub

    ''' <summary>
    ''' Runs the same folder tracking as a folder switch, but on the active explorer found through
    ''' the shared Outlook reference oua. Callers can use it to refresh the tabs without an Outlook
    ''' event.
    ''' </summary>
    Public Sub InvalidateRibbon()

        Dim oufCurrentSelectFolder As Outlook.MAPIFolder = Nothing

        On Error GoTo err_Handler

        oufCurrentSelectFolder = Nothing
        On Error Resume Next

        oufCurrentSelectFolder = oua.ActiveExplorer.CurrentFolder

        ' ignore errors here
        Err.Clear()
        On Error GoTo err_Handler

        ' Try to catch a folder
        If Not oufCurrentSelectFolder Is Nothing Then
            subTrackRequiredFolder(oufCurrentSelectFolder, True)
        End If

        oufCurrentSelectFolder = Nothing

        Exit Sub

err_Handler:

        subGlobalErrorHandler(Err, Erl(), "Addin.InvalidateRibbon", "")

    End Sub

    ''' <summary>
    ''' Sets button icons and version captions. Outlook 2007, reported as version 12, gets numeric
    ''' Image indices 0 and 1 and the ViewsFormView icon. Later versions get the named Office icons.
    ''' </summary>
    Private Sub subLoadCaptions()

        Dim strHintWithdraw As String
        Dim strHintReport As String
        Dim strHintStaticFields As String

        On Error GoTo err_Handler

        ' In this branch the report and withdraw hint strings are never assigned. Only
        ' strHintStaticFields is used after the If.
        If intOutlookVersion = 12 Then
            ' The behaviour of the GanttDatImportExport MSO gallery seems to vary from Outlook 2007 to Outlook 2010 - 
            ' as a fall back, use only the default core Outlook MSO
            strHintStaticFields = "ViewsFormView"

            cmdReportEC.Image = 0
            cmdReportET.Image = 0
            cmdReportIC.Image = 0
            cmdReportIT.Image = 0
            cmdReportECT.Image = 0
            cmdReportECC.Image = 0

            cmdWithdrawReportEC.Image = 1
            cmdWithdrawReportET.Image = 1
            cmdWithdrawReportIC.Image = 1
            cmdWithdrawReportIT.Image = 1
            cmdWithdrawReportECT.Image = 1
            cmdWithdrawReportECC.Image = 1
        Else
            strHintReport = "GanttDataImport"
            strHintWithdraw = "GanttDataExport"

            strHintStaticFields = "GroupVirtualListActions"

            cmdReportEC.ImageMso = strHintReport
            cmdReportET.ImageMso = strHintReport
            cmdReportIC.ImageMso = strHintReport
            cmdReportIT.ImageMso = strHintReport
            cmdReportECT.ImageMso = strHintReport
            cmdReportECC.ImageMso = strHintReport

            cmdWithdrawReportEC.ImageMso = strHintWithdraw
            cmdWithdrawReportET.ImageMso = strHintWithdraw
            cmdWithdrawReportIC.ImageMso = strHintWithdraw
            cmdWithdrawReportIT.ImageMso = strHintWithdraw
            cmdWithdrawReportECT.ImageMso = strHintWithdraw
            cmdWithdrawReportECC.ImageMso = strHintWithdraw
        End If


        cmdStaticFieldsEC.ImageMso = strHintStaticFields
        cmdStaticFieldsET.ImageMso = strHintStaticFields
        cmdStaticFieldsIC.ImageMso = strHintStaticFields
        cmdStaticFieldsIT.ImageMso = strHintStaticFields
        cmdStaticFieldsECT.ImageMso = strHintStaticFields
        cmdStaticFieldsECC.ImageMso = strHintStaticFields


        ' Every group caption carries the assembly version from fileVersion(). Each caption is
        ' rebuilt on every call, so a version change appears the next time captions are loaded.
        objTTSExplorerCalTableRibbonTabGroup.Caption = "Team TimeSheet SP (" + fileVersion() + ")"
        objTTSExplorerCalContextualRibbonTabGroup.Caption = "Team TimeSheet SP (" + fileVersion() + ")"
        objTTSExplorerCalRibbonTabGroup.Caption = "Team TimeSheet SP (" + fileVersion() + ")"
        objTTSExplorerTaskRibbonTabGroup.Caption = "Team TimeSheet SP (" + fileVersion() + ")"

        objTTSInspectorCalRibbonTabGroup.Caption = "Team TimeSheet SP (" + fileVersion() + ")"
        objTTSInspectorTaskRibbonTab.Caption = "Team TimeSheet SP (" + fileVersion() + ")"

        objTTSExplorerCalTableRibbonTab.Caption = "Team TimeSheet SP (" + fileVersion() + ")"

        ' Only the four explorer tabs are invalidated here. The inspector captions set above have
        ' no redraw request in this routine.
        objTTSExplorerCalRibbonTab.Invalidate()
        objTTSExplorerTaskRibbonTab.Invalidate()
        objTTSExplorerCalContextualRibbonTab.Invalidate()
        objTTSExplorerCalTableRibbonTab.Invalidate()

        Exit Sub

err_Handler:

        subGlobalErrorHandler(Err, Erl(), "AddinModule.subLoadCaptions", "")

    End Sub

    Private Sub AddinModule_AddinFinalize(sender As Object, e As EventArgs) Handles Me.AddinFinalize

        Call subEndClientAddin()

    End Sub


    ''' <summary>
    ''' Sets the shared globals: the Outlook application, this module instance, the Outlook version
    ''' and the MAPI namespace. It also creates and reads objMySettings, which folder tracking
    ''' depends on later.
    ''' </summary>
    Private Sub AddinModule_AddinInitialize(sender As Object, e As EventArgs) Handles Me.AddinInitialize

        On Error GoTo err_Handler

        oua = OutlookApp

        objAddinInstance = CurrentInstance()

        intOutlookVersion = OutlookVersion2(OutlookApp)
        ounCurrNameSpace = OutlookApp.GetNamespace("MAPI")

        ' Outlook 2013 raises the "OnRibbonCreated" event before "AddinStartupComplete" event.
        ' Earlier versions of Outlook do it the other way round, i.e. in the reverse order, and
        ' SELECTION EVENT MUST BE RAISED PROGRAMMATICALLY for the ribbon to be initialized in a proper way.

        If intOutlookVersion < 14 Then
            blnRibbonLoaded = True
        End If

        objMySettings = New cMySettings

        objMySettings.ReadSettings()

        Exit Sub

err_Handler:

        subGlobalErrorHandler(Err, Erl(), "Main.AddinModule_AddinInitialize", "")

    End Sub

    ''' <summary>
    ''' Runs only when fSilentForm exists. It hides all four explorer tabs until a folder switch or
    ''' selection reveals the right ones, then shows the form and starts its startup timer.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete(sender As Object, e As EventArgs) Handles Me.AddinStartupComplete

        'Silent form contains the time out to set values back to default in preview options

        ' do not use GOTO here !!!

        On Error Resume Next
        ' Under Resume Next, a failing step here is skipped and the steps after it still run.
        If Not fSilentForm Is Nothing Then

            objAddinInstance = CurrentInstance()

            fSilentForm.TopMost = True

            'Set initial ribbon bar state to off
            objTTSExplorerCalRibbonTab.Visible = False
            objTTSExplorerTaskRibbonTab.Visible = False

            objTTSExplorerCalTableRibbonTab.Visible = False
            objTTSExplorerCalContextualRibbonTab.Visible = False


            'Show the time out form
            fSilentForm.Show()
            fSilentForm.timerStartup.Enabled = True

            subLoadCaptions()

        End If

        On Error GoTo 0


    End Sub

    ''' <summary>
    ''' Runs once, guarded by blnRibbonLoaded, before Outlook builds the ribbon. The registry values
    ''' are stored as text with a default of "0" and converted implicitly into the Integer fields.
    ''' </summary>
    Private Sub AddinModule_OnRibbonBeforeCreate(sender As Object, ribbonId As String) Handles Me.OnRibbonBeforeCreate

        On Error GoTo err_Handler

        If blnRibbonLoaded Then
            Exit Sub
        End If

        intOutlookVersion = OutlookVersion2(OutlookApp)

        blnRibbonLoaded = True
        InspectorRibbonPlacement = ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0")

        intUseDedicatedRibbonTabInspector = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0")
        intUseDedicatedRibbonTabExplorer = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0")

        ExplorerRibbonPlacement = ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0")

        ' In shared mode, the add-in tabs take the IdMso of Outlook's built-in tabs, so their
        ' groups merge into TabCalendar, TabAppointment and the other tabs. Placement 0 then puts
        ' each group before the built-in New or Actions group.
        If intUseDedicatedRibbonTabExplorer = 0 Then

            objTTSExplorerCalRibbonTab.IdMso = "TabCalendar"
            objTTSExplorerCalTableRibbonTab.IdMso = "TabCalendarTableView"
            objTTSExplorerCalContextualRibbonTab.IdMso = "TabAppointment"
            objTTSExplorerTaskRibbonTab.IdMso = "TabTasks"

            If ExplorerRibbonPlacement = 0 Then

                objTTSExplorerCalRibbonTabGroup.InsertBeforeIdMso = "GroupCalendarNew"
                objTTSExplorerCalTableRibbonTabGroup.InsertBeforeIdMso = "GroupCalendarNew"
                objTTSExplorerCalContextualRibbonTabGroup.InsertBeforeIdMso = "GroupAppointmentActions"
                objTTSExplorerTaskRibbonTabGroup.InsertBeforeIdMso = "GroupTasksNew"

            Else

                objTTSExplorerCalTableRibbonTabGroup.InsertBeforeIdMso = ""
                objTTSExplorerCalRibbonTabGroup.InsertBeforeIdMso = ""
                objTTSExplorerCalContextualRibbonTabGroup.InsertBeforeIdMso = ""

                objTTSExplorerTaskRibbonTabGroup.InsertBeforeIdMso = ""

            End If

        Else

            ' In dedicated mode, IdMso is cleared so each tab stands alone. Placement 0 puts each
            ' tab before its matching built-in tab.
            objTTSExplorerCalRibbonTab.IdMso = ""
            objTTSExplorerTaskRibbonTab.IdMso = ""
            objTTSExplorerCalTableRibbonTab.IdMso = ""
            objTTSExplorerCalContextualRibbonTab.IdMso = ""

            If ExplorerRibbonPlacement = 0 Then

                objTTSExplorerCalRibbonTab.InsertBeforeIdMso = "TabCalendar"
                objTTSExplorerCalTableRibbonTab.InsertBeforeIdMso = "TabCalendarTableView"
                objTTSExplorerCalContextualRibbonTab.InsertBeforeIdMso = "TabAppointment"
                objTTSExplorerTaskRibbonTab.InsertBeforeIdMso = "TabTasks"

            Else

                objTTSExplorerCalRibbonTab.InsertBeforeIdMso = ""
                objTTSExplorerCalTableRibbonTab.InsertBeforeIdMso = ""
                objTTSExplorerCalContextualRibbonTab.InsertBeforeIdMso = ""

                objTTSExplorerTaskRibbonTab.InsertBeforeIdMso = ""

            End If

        End If

        ' Captions are loaded after the IdMso values are set, so they apply to the tabs as now
        ' configured.
        subLoadCaptions()

        Exit Sub

err_Handler:

        subGlobalErrorHandler(Err, Erl(), "AddinModule_OnRibbonBeforeCreate", "")

    End Sub

    Private Sub cmdSyncProjectSettingsEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSyncProjectSettingsEC.OnClick
        ' Select a section to load (could be Project or PST)
        Call subLoadSection(eAdminSections.SyncSettings)
    End Sub

    Private Sub adxOutlookEvents_ExplorerSelectionChange(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerSelectionChange
        ' ** Explorer event handler.

        subSelectionChange()

    End Sub

    ''' <summary>
    ''' Refreshes the ribbon controls for the current explorer selection in calendar and task
    ''' folders only. Errors are skipped throughout, so an explorer with no folder ends without
    ''' running the refresh.
    ''' </summary>
    Public Sub subSelectionChange(Optional ByVal blnForced As Boolean = False)

        Dim strCheckString As String
        Dim strSelectionString As String
        Dim blnIsAppointment As Boolean

        On Error GoTo err_Handler

        strCheckString = ""
        strSelectionString = ""

        On Error Resume Next

        If oua.ActiveExplorer.CurrentFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem Or oua.ActiveExplorer.CurrentFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem Then

            If Not objSelectedItem Is Nothing Then
                ' Keeps the EntryID of the previously held item, so the new selection can be
                ' compared with it.
                strCheckString = objSelectedItem.EntryID
            End If

            objSelectedItem = GetCurrentSelectedItem(True, True)

            If Not objSelectedItem Is Nothing Then
                ' A Selection object means several items are selected. It has no single EntryID,
                ' so the selection string stays empty.
                If TypeOf (objSelectedItem) Is Microsoft.Office.Interop.Outlook.Selection Then

                Else
                    strSelectionString = objSelectedItem.EntryID
                End If
            End If

            If blnForced = False Then
                ' An unforced call stops early only when the same single item is selected again.
                ' An empty string never matches, so a multi-selection always refreshes. Example:
                ' previous EntryID "A" and current "A" ends the call; "A" then "B" refreshes.
                If strSelectionString = strCheckString And strSelectionString <> "" Then
                    Exit Sub
                End If
            End If

            Err.Clear()
            On Error Resume Next


            If (oua.ActiveExplorer.CurrentFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem) Then
                blnIsAppointment = True
            Else
                blnIsAppointment = False
            End If

            ' ShowAllControls takes three flags: a single item is selected, the folder is a
            ' calendar, and several items are selected. Nothing selected gives (False, calendar,
            ' False). One item also fills the fields through ShowFields. An empty Selection
            ' changes no controls.
            If objSelectedItem Is Nothing Then
                ShowAllControls(False, blnIsAppointment, False)
            ElseIf TypeOf (objSelectedItem) IsNot Microsoft.Office.Interop.Outlook.Selection Then
                ShowAllControls(True, blnIsAppointment, False)
                ShowFields(objSelectedItem)
            ElseIf objSelectedItem.Count > 0 Then
                ShowAllControls(False, blnIsAppointment, True)
            End If

            objTTSExplorerCalContextualRibbonTab.Invalidate()
            objTTSExplorerCalTableRibbonTab.Invalidate()
            objTTSExplorerTaskRibbonTab.Invalidate()
            objTTSExplorerCalRibbonTab.Invalidate()

        End If

        ' The item reference is released after every full run. The next call then has no previous
        ' EntryID to compare against, unless objSelectedItem is assigned somewhere in between.
        objSelectedItem = Nothing

        Exit Sub

err_Handler:

        subGlobalErrorHandler(Err, Erl(), "Addin.SelectionChange", "")

    End Sub

    ''' <summary>
    ''' Sets and reads the explorer layout of AppointmentForm. This is a different form from the
    ''' AppointmentPreviewForm layout that folder tracking records.
    ''' </summary>
    Public Sub setPreviewLayOut(ByVal layout As ADXOlExplorerLayout)

        AppointmentForm.ExplorerLayout = layout

    End Sub

    Public Function getPreviewLayOut() As ADXOlExplorerLayout

        getPreviewLayOut = AppointmentForm.ExplorerLayout

    End Function

    ''' <summary>The inspector regions' place (0 region, 1 bottom), read and set by the task and appointment forms.</summary>
    Public Sub setTaskFormLayOut(ByVal intLayout As Integer)
        ' 0 selects the inspector region and any other value selects the bottom subpane. A failing
        ' assignment is skipped and the error is cleared.
        On Error Resume Next
        If intLayout = 0 Then
            TaskForm.InspectorLayout = ADXOlInspectorLayout.InspectorRegion
        Else
            TaskForm.InspectorLayout = ADXOlInspectorLayout.BottomSubpane
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Returns 0 only for the inspector region and 1 for any other layout. A round trip turns any
    ''' nonzero value into 1; for example, setting 5 reads back as 1.
    ''' </summary>
    Public Function getTaskFormLayOut() As Integer
        If TaskForm.InspectorLayout = ADXOlInspectorLayout.InspectorRegion Then Return 0
        Return 1
    End Function

    ''' <summary>
    ''' Follows the same mapping as the task form: 0 gives the inspector region and any other value
    ''' gives the bottom subpane. Errors are ignored.
    ''' </summary>
    Public Sub setAppointmentFormLayOut(ByVal intLayout As Integer)
        On Error Resume Next
        If intLayout = 0 Then
            AppointmentForm.InspectorLayout = ADXOlInspectorLayout.InspectorRegion
        Else
            AppointmentForm.InspectorLayout = ADXOlInspectorLayout.BottomSubpane
        End If
        Err.Clear()
    End Sub

    Public Function getAppointmentFormLayOut() As Integer
        If AppointmentForm.InspectorLayout = ADXOlInspectorLayout.InspectorRegion Then Return 0
        Return 1
    End Function

End Class
