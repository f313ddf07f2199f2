' Adds the Outlook add-in's ribbon behaviour: it places its groups or tabs against Outlook's
' calendar and task ribbon tabs, sets their icons and captions, and shows or hides them as the
' user moves between folders and selects items. Startup runs in order: AddinInitialize captures
' the Outlook application, version, MAPI namespace and settings. OnRibbonBeforeCreate then reads
' ribbon placement from the registry, and AddinStartupComplete hides the explorer tabs and starts
' the silent form's timer. After that, folder-switch and selection-change events drive
' subTrackRequiredFolder and subSelectionChange. blnRibbonLoaded is shared state: it gates folder
' tracking and stops the ribbon layout from being configured twice.
Imports System.Windows.Forms
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.VisualBasic

Imports PeldeNor.PersonalTimeSheetCommonSP
Imports PeldeNor.PersonalTimeSheetCommonSP.cMySettings
Imports PeldeNor.PersonalTimeSheetCommonSP.modErrorHandling
Imports PeldeNor.PersonalTimeSheetCommonSP.mOutlookCode
Imports PeldeNor.PersonalTimeSheetCommonSP.mGlobalVariables
Imports PeldeNor.PersonalTimeSheetCommonSP.mCommonCodes
Imports PeldeNor.PersonalTimeSheetCommonSP.mRedemption

Partial Public Class AddinModule
    Inherits ADXAddinModule

    ''' <summary>
    ''' Only ever reset to False here, by subTrackRequiredFolder on each folder it processes.
    ''' </summary>
    Public blnViewsEC_Loaded As Boolean = False
    ''' <summary>
    ''' Loaded from the registry in OnRibbonBeforeCreate; 0 attaches the explorer groups to
    ''' Outlook's built-in tabs, and any other value gives separate tabs.
    ''' </summary>
    Public intUseDedicatedRibbonTabExplorer As Integer = 0
    Public intUseDedicatedRibbonTabInspector As Integer = 0
    ''' <summary>
    ''' Loaded from the registry in OnRibbonBeforeCreate, along with the inspector dedicated-tab
    ''' flag above.
    ''' </summary>
    Public InspectorRibbonPlacement As Integer = 0
    ''' <summary>
    ''' 0 inserts the explorer groups or tabs before named built-in controls; any other value clears
    ''' InsertBeforeIdMso, so they take their default position.
    ''' </summary>
    Public ExplorerRibbonPlacement As Integer = 0
    ''' <summary>
    ''' Set True by AddinInitialize when Outlook is older than version 14, otherwise by the first
    ''' OnRibbonBeforeCreate; folder-switch handling does nothing until it is True.
    ''' </summary>
    Public blnRibbonLoaded As Boolean = False

#Region "Component Designer generated code"

    ''' <summary>
    ''' Creates the component container on first request so designer components share one container.
    ''' </summary>
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        GetContainer = components
    End Function

    ''' <summary>
    ''' Runs when the assembly is registered for COM, so Outlook can find and load the add-in.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunctionAttribute()> _
    Public Shared Sub AddinRegister(ByVal t As Type)
        ADXAddinModule.ADXRegister(t)
    End Sub

    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> _
    Public Shared Sub AddinUnregister(ByVal t As Type)
        ADXAddinModule.ADXUnregister(t)
    End Sub

    ''' <summary>
    ''' Adds nothing to the base behaviour; override kept as an extension point.
    ''' </summary>
    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()

    End Sub

    Public Sub New()
        MyBase.New()

        ' Called before InitializeComponent so forms and controls built by the designer pick up
        ' visual styles.
        System.Windows.Forms.Application.EnableVisualStyles()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Add-in Express automatic code"

    ' Required by Add-in Express - do not modify
    ' the methods within this region

    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            ' Casts the base class's single running instance to this type so callers reach its
            ' members.
            Return CType(ADXAddinModule.CurrentInstance, AddinModule)
        End Get
    End Property

    ''' <summary>
    ''' Exposes the host application typed as Outlook's application interface.
    ''' </summary>
    Public ReadOnly Property OutlookApp() As Microsoft.Office.Interop.Outlook._Application
        Get
            Return HostApplication
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Reloads icons and captions, then forces a selection refresh so the unchanged-item shortcut
    ''' in subSelectionChange cannot skip it.
    ''' </summary>
    Public Sub UpdateRibbons()
        subLoadCaptions()
        subSelectionChange(True)
    End Sub

    ''' <summary>
    ''' Shows the ribbon tabs that fit the folder's default item type and records its view and
    ''' preview layout. Calendar folders show the calendar tab, plus the table and contextual tabs
    ''' when objMySettings uses built-in tabs. Task folders show only the task tab, and any other
    ''' folder hides all four.
    ''' </summary>
    Private Sub subTrackRequiredFolder(ByVal oufCurrentSelectFolder As Outlook.MAPIFolder,
                                       Optional ByVal blnSkip As Boolean = False)
10:     On Error GoTo L0
20:     If oufCurrentSelectFolder IsNot Nothing Then
30:         Select Case oufCurrentSelectFolder.DefaultItemType
                ' In the calendar case, whether the table and contextual tabs show depends on
                ' objMySettings, not on the registry field of the same name.
                Case OlItemType.olAppointmentItem
40:                 objPTSExplorerCalRibbonTab.Visible = True
50:                 objPTSExplorerTaskRibbonTab.Visible = False

60:                 If objMySettings.intUseDedicatedRibbonTabExplorer = 0 Then
70:                     objPTSExplorerCalTableRibbonTab.Visible = True
80:                     objPTSExplorerCalContextualRibbonTab.Visible = True
90:                 Else
100:                    objPTSExplorerCalTableRibbonTab.Visible = False
110:                    objPTSExplorerCalContextualRibbonTab.Visible = False
120:                End If

                    ' The view name is read only when the folder holds items, so an empty folder
                    ' keeps the previous SelectedViewID.
                    If oufCurrentSelectFolder.Items.Count > 0 Then
                        SelectedViewID = oufCurrentSelectFolder.currentview.Name
                    End If
                    ' Calendar and task layouts are stored separately, so switching between the
                    ' two folder kinds does not overwrite the other's value.
                    SelectedLayOutIDCalendar = AppointmentPreviewForm.ExplorerLayout

150:            Case OlItemType.olTaskItem
160:                objPTSExplorerCalRibbonTab.Visible = False
170:                objPTSExplorerTaskRibbonTab.Visible = True
180:                objPTSExplorerCalTableRibbonTab.Visible = False
190:                objPTSExplorerCalContextualRibbonTab.Visible = False
                    If oufCurrentSelectFolder.Items.Count > 0 Then
                        SelectedViewID = oufCurrentSelectFolder.currentview.Name
                    End If
                    ' The task case records its layout, then runs the task toolbar visibility
                    ' step, which the calendar case does not.
                    SelectedLayOutIDTask = AppointmentPreviewForm.ExplorerLayout
200:
210:                SetSupportToolbarVisibilityTask()

220:            Case Else
230:                objPTSExplorerCalRibbonTab.Visible = False
240:                objPTSExplorerTaskRibbonTab.Visible = False
250:                objPTSExplorerCalTableRibbonTab.Visible = False
260:                objPTSExplorerCalContextualRibbonTab.Visible = False
                    ' Non-calendar, non-task folders clear the view ID, so nothing stale is
                    ' carried to the next tracked folder.
                    SelectedViewID = ""
270:        End Select
280:    End If
290:    blnViewsEC_Loaded = False
300:    Exit Sub
' Any runtime error in the method jumps here and goes to the shared error handler with its line
' number.
L0:
310:    subGlobalErrorHandler(Err, Erl, "adxOutlookEvents_ExplorerFolderSwitch", "")
    End Sub
    ''' <summary>
    ''' blnVisible is always True. With built-in tabs (module field 0) only the task group is shown;
    ''' otherwise the whole dedicated task tab is. Invalidate then makes Outlook re-query the tab's
    ''' state.
    ''' </summary>
    Private Sub SetSupportToolbarVisibilityTask()
10:     On Error GoTo L0
20:
60:     Dim blnVisible As Boolean = True

80:     If intUseDedicatedRibbonTabExplorer = 0 Then
90:         objPTSExplorerTaskRibbonTabGroup.Visible = blnVisible
190:    Else
200:        objPTSExplorerTaskRibbonTab.Visible = blnVisible
230:    End If
240:    objPTSExplorerTaskRibbonTab.Invalidate()

270:    Exit Sub
L0:
280:    subGlobalErrorHandler(Err, Erl, "AddinModule_SetSupportToolbarVisibilityTask", "")
    End Sub

    ''' <summary>
    ''' Runs on every explorer folder switch, but only once the ribbon has been set up.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerFolderSwitch(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerFolderSwitch
10:     On Error GoTo L0
20:     If blnRibbonLoaded = False Then
            Exit Sub
30:     End If
40:     On Error Resume Next
        ' CurrentFolder is read with errors ignored, so an explorer that cannot report its folder
        ' leaves this Nothing and tracking is skipped.
        Dim oufCurrentSelectFolder As Outlook.MAPIFolder
50:     oufCurrentSelectFolder = explorer.CurrentFolder
60:     Err.Clear()
70:     On Error GoTo L0
80:     If oufCurrentSelectFolder IsNot Nothing Then
90:         subTrackRequiredFolder(oufCurrentSelectFolder)
100:    End If
110:    oufCurrentSelectFolder = Nothing
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err, Erl, "Explorer.adxOutlookEvents_ExplorerFolderSwitch", "")
    End Sub

    ''' <summary>
    ''' Recomputes tab visibility for the active explorer's folder. It reads the folder with errors
    ''' ignored and passes blnSkip True, and unlike the folder-switch handler it does not check
    ''' blnRibbonLoaded.
    ''' </summary>
    Public Sub InvalidateRibbon()
10:     On Error GoTo L0
20:     Dim oufCurrentSelectFolder As Outlook.MAPIFolder = Nothing
30:     On Error Resume Next
40:     oufCurrentSelectFolder = oua.ActiveExplorer.CurrentFolder
50:     Err.Clear()
60:     On Error GoTo L0
70:     If oufCurrentSelectFolder IsNot Nothing Then
80:         subTrackRequiredFolder(oufCurrentSelectFolder, True)
90:     End If
100:    oufCurrentSelectFolder = Nothing
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err, Erl, "Addin.InvalidateRibbon", "")
    End Sub

    ''' <summary>
    ''' Sets icons and captions on each report, withdraw and static-fields button across the six
    ''' explorer and inspector ribbons. Outlook version 12 uses images selected by index; later
    ''' versions use built-in Office images named by ImageMso. The group captions include
    ''' fileVersion(), and each explorer tab is then invalidated so the ribbon redraws.
    ''' </summary>
    Private Sub subLoadCaptions()
10:     On Error GoTo L0
20:
30:
40:
50:
60:
70:     Dim strGroupVirtualListActions As String
80:     Dim strGanttDataImport As String
90:     Dim strGanttDataExport As String

100:    If mOutlookCode.intOutlookVersion = 12 Then ' 2007 Office icons
110:
120:
130:        strGroupVirtualListActions = "ViewsFormView"
140:

150:        cmdReportEC.Image = 0
160:        cmdReportET.Image = 0
170:        cmdReportIC.Image = 0
180:        cmdReportIT.Image = 0
190:        cmdReportECT.Image = 0
200:        cmdReportECC.Image = 0

210:        cmdWithdrawReportEC.Image = 1
220:        cmdWithdrawReportET.Image = 1
230:        cmdWithdrawReportIC.Image = 1
240:        cmdWithdrawReportIT.Image = 1
250:        cmdWithdrawReportECT.Image = 1
260:        cmdWithdrawReportECC.Image = 1
270:    Else
280:
290:        strGanttDataImport = "GanttDataImport"
300:        strGanttDataExport = "GanttDataExport"
310:
320:
330:        strGroupVirtualListActions = "GroupVirtualListActions"
340:
350:
360:        cmdReportEC.ImageMso = strGanttDataImport
370:        cmdReportET.ImageMso = strGanttDataImport
380:        cmdReportIC.ImageMso = strGanttDataImport
390:        cmdReportIT.ImageMso = strGanttDataImport
400:        cmdReportECT.ImageMso = strGanttDataImport
410:        cmdReportECC.ImageMso = strGanttDataImport

420:        cmdWithdrawReportEC.ImageMso = strGanttDataExport
430:        cmdWithdrawReportET.ImageMso = strGanttDataExport
440:        cmdWithdrawReportIC.ImageMso = strGanttDataExport
450:        cmdWithdrawReportIT.ImageMso = strGanttDataExport
460:        cmdWithdrawReportECT.ImageMso = strGanttDataExport
470:        cmdWithdrawReportECC.ImageMso = strGanttDataExport
480:    End If
490:    cmdStaticFieldsEC.ImageMso = strGroupVirtualListActions
500:    cmdStaticFieldsET.ImageMso = strGroupVirtualListActions
510:    cmdStaticFieldsIC.ImageMso = strGroupVirtualListActions
520:    cmdStaticFieldsIT.ImageMso = strGroupVirtualListActions
530:    cmdStaticFieldsECT.ImageMso = strGroupVirtualListActions
540:    cmdStaticFieldsECC.ImageMso = strGroupVirtualListActions

570:    objPTSExplorerCalContextualRibbonTabGroup.Caption = "Personal TimeSeet SP (" & fileVersion() & ")"
580:    objPTSExplorerCalRibbonTabGroup.Caption = "Personal TimeSeet SP (" & fileVersion() & ")"
590:    objPTSExplorerTaskRibbonTabGroup.Caption = "Personal TimeSeet SP (" & fileVersion() & ")"
600:    objTTSInspectorCalRibbonTabGroup.Caption = "Personal TimeSeet SP (" & fileVersion() & ")"
610:    objPTSInspectorTaskRibbonTab.Caption = "Personal TimeSeet SP (" & fileVersion() & ")"
620:    objPTSExplorerCalTableRibbonTab.Caption = "Personal TimeSeet SP (" & fileVersion() & ")"


790:    objPTSExplorerCalRibbonTab.Invalidate()
800:    objPTSExplorerTaskRibbonTab.Invalidate()
810:    objPTSExplorerCalContextualRibbonTab.Invalidate()
820:    objPTSExplorerCalTableRibbonTab.Invalidate()
830:    Exit Sub
' Errors go to the shared handler, so captions set before the failure stay in place.
L0:
840:    subGlobalErrorHandler(Err, Erl, "AddinModule.subLoadCaptions", "")
    End Sub

    ''' <summary>
    ''' On shutdown, hands clean-up to subEndClientAddin.
    ''' </summary>
    Private Sub AddinModule_AddinFinalize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinFinalize
        subEndClientAddin()
    End Sub

    ''' <summary>
    ''' Captures the Outlook application, the running instance, the version and the MAPI namespace,
    ''' then creates the settings and reads them. Errors are ignored throughout, so a failing step
    ''' leaves its global unset rather than stopping initialisation.
    ''' </summary>
    Private Sub AddinModule_AddinInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinInitialize
10:     On Error Resume Next
20:     oua = CType(OutlookApp, Outlook.Application)

30:     objAddinInstance = CurrentInstance
        ' The version must be known first; below 14 blnRibbonLoaded is set True here. Any later
        ' OnRibbonBeforeCreate then returns at once and never reads the registry placement
        ' settings.
        intOutlookVersion = OutlookVersion2(OutlookApp)
40:     ounCurrNameSpace = OutlookApp.GetNamespace("MAPI")

50:     If intOutlookVersion < 14 Then
60:         blnRibbonLoaded = True
70:     End If

80:     objMySettings = New cMySettings
90:     objMySettings.ReadSettings(True)

100:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Hides all four explorer tabs until a folder switch or selection shows the right ones. It
    ''' then shows the silent form on top, starts its startup timer, and loads icons and captions.
    ''' Errors are ignored.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinStartupComplete
10:     On Error Resume Next
230:    objPTSExplorerCalRibbonTab.Visible = False
240:    objPTSExplorerTaskRibbonTab.Visible = False
250:    objPTSExplorerCalTableRibbonTab.Visible = False
260:    objPTSExplorerCalContextualRibbonTab.Visible = False

20:     objAddinInstance = CurrentInstance

50:     fSilentForm.TopMost = True
60:     fSilentForm.Show()
70:     fSilentForm.timerStartup.Enabled = True

420:    subLoadCaptions()
80:     Err.Clear()
    End Sub




    ''' <summary>
    ''' Runs before Outlook builds a ribbon, and applies its settings only once, guarded by
    ''' blnRibbonLoaded. It reads the placement settings from the registry, default "0".
    ''' Built-in-tab mode sets IdMso on the tabs and, for placement 0, InsertBeforeIdMso on the
    ''' groups. Dedicated mode clears IdMso and, for placement 0, places each tab before its
    ''' matching built-in tab.
    ''' </summary>
    Private Sub AddinModule_OnRibbonBeforeCreate(ByVal sender As Object, ByVal ribbonId As String) Handles Me.OnRibbonBeforeCreate
10:     On Error GoTo L0
20:     If blnRibbonLoaded Then
            ' Later ribbon IDs reach here after the first and skip the setup, so tab placement is
            ' not redone.
            Exit Sub
        End If

30:     intOutlookVersion = OutlookVersion2(OutlookApp)

40:     blnRibbonLoaded = True
50:     InspectorRibbonPlacement = ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0")
60:     intUseDedicatedRibbonTabInspector = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0")
70:     intUseDedicatedRibbonTabExplorer = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0")
80:     ExplorerRibbonPlacement = ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0")
90:     If intUseDedicatedRibbonTabExplorer = 0 Then
100:        objPTSExplorerCalRibbonTab.IdMso = "TabCalendar"
110:        objPTSExplorerCalTableRibbonTab.IdMso = "TabCalendarTableView"
120:        objPTSExplorerCalContextualRibbonTab.IdMso = "TabAppointment"
130:        objPTSExplorerTaskRibbonTab.IdMso = "TabTasks"
140:        If ExplorerRibbonPlacement = 0 Then
150:            objPTSExplorerCalRibbonTabGroup.InsertBeforeIdMso = "GroupCalendarNew"
160:            objPTSExplorerCalTableRibbonTabGroup.InsertBeforeIdMso = "GroupCalendarNew"
170:            objPTSExplorerCalContextualRibbonTabGroup.InsertBeforeIdMso = "GroupAppointmentActions"
180:            objPTSExplorerTaskRibbonTabGroup.InsertBeforeIdMso = "GroupTasksNew"
190:        Else
200:            objPTSExplorerCalTableRibbonTabGroup.InsertBeforeIdMso = ""
210:            objPTSExplorerCalRibbonTabGroup.InsertBeforeIdMso = ""
220:            objPTSExplorerCalContextualRibbonTabGroup.InsertBeforeIdMso = ""
230:            objPTSExplorerTaskRibbonTabGroup.InsertBeforeIdMso = ""
240:        End If
250:    Else
260:        objPTSExplorerCalRibbonTab.IdMso = ""
270:        objPTSExplorerTaskRibbonTab.IdMso = ""
280:        objPTSExplorerCalTableRibbonTab.IdMso = ""
290:        objPTSExplorerCalContextualRibbonTab.IdMso = ""
300:        If ExplorerRibbonPlacement = 0 Then
310:            objPTSExplorerCalRibbonTab.InsertBeforeIdMso = "TabCalendar"
320:            objPTSExplorerCalTableRibbonTab.InsertBeforeIdMso = "TabCalendarTableView"
330:            objPTSExplorerCalContextualRibbonTab.InsertBeforeIdMso = "TabAppointment"
340:            objPTSExplorerTaskRibbonTab.InsertBeforeIdMso = "TabTasks"
350:        Else
360:            objPTSExplorerCalRibbonTab.InsertBeforeIdMso = ""
370:            objPTSExplorerCalTableRibbonTab.InsertBeforeIdMso = ""
380:            objPTSExplorerCalContextualRibbonTab.InsertBeforeIdMso = ""
390:            objPTSExplorerTaskRibbonTab.InsertBeforeIdMso = ""
400:        End If
410:    End If
420:    subLoadCaptions()

430:    Exit Sub
' Errors go to the shared handler; settings applied before the failure remain, and blnRibbonLoaded
' is already True.
L0:
440:    subGlobalErrorHandler(Err, Erl, "AddinModule_OnRibbonBeforeCreate", "")
    End Sub

    ''' <summary>
    ''' Every explorer selection change refreshes the ribbon without forcing.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerSelectionChange(sender As Object, explorer As Object) Handles adxOutlookEvents.ExplorerSelectionChange
        subSelectionChange()
    End Sub
    ''' <summary>
    ''' Acts only in appointment or task folders. It fetches the current selection and shows
    ''' controls in one of three states: nothing selected, a single item, or a multi-item Selection.
    ''' It then invalidates the four explorer tabs and releases the item. When not forced, it
    ''' returns early if the new single item's EntryID equals the one held on entry.
    ''' </summary>
    Public Sub subSelectionChange(Optional ByVal blnForced As Boolean = False)
10:     On Error GoTo L0
        ' EntryID of the newly selected single item; it stays "" for a multi-item Selection.
        Dim strID1 As String
        ' EntryID of the item held in objSelectedItem when the method started.
        Dim strID2 As String
20:     strID1 = ""
30:     strID2 = ""

40:     On Error Resume Next
50:     If oua.ActiveExplorer.CurrentFolder.DefaultItemType = OlItemType.olAppointmentItem Or oua.ActiveExplorer.CurrentFolder.DefaultItemType = OlItemType.olTaskItem Then

60:         If objSelectedItem IsNot Nothing Then
70:             strID2 = objSelectedItem.EntryID
80:         End If

90:         objSelectedItem = GetCurrentSelectedItem(True, True)

100:        If objSelectedItem IsNot Nothing Then
110:            If TypeOf (objSelectedItem) Is Outlook.Selection = False Then
120:                strID1 = objSelectedItem.EntryID
130:            End If
140:        End If

150:        If Not blnForced Then
160:            If strID2 = strID1 And strID1 <> "" Then
                    ' Returning here skips the release at the end, so objSelectedItem keeps the
                    ' item for the next comparison.
                    Exit Sub
                End If
170:        End If

180:        Err.Clear()
190:        On Error Resume Next

200:        Dim blnIsAppointmentFolder As Boolean
210:        If oua.ActiveExplorer.CurrentFolder.DefaultItemType = OlItemType.olAppointmentItem Then
220:            blnIsAppointmentFolder = True
230:        Else
240:            blnIsAppointmentFolder = False
250:        End If
260:        If objSelectedItem Is Nothing Then
270:            ShowAllControls(False, blnIsAppointmentFolder, False)
280:        Else
                ' A single item gets ShowAllControls with True first and has its field values
                ' loaded by ShowFields. A Selection with Count above 0 passes True as the third
                ' argument; an empty Selection changes no controls.
                If TypeOf (objSelectedItem) Is Outlook.Selection = False Then
290:                ShowAllControls(True, blnIsAppointmentFolder, False)
300:                ShowFields(objSelectedItem)
310:            Else
320:                If objSelectedItem.Count > 0 Then
330:                    ShowAllControls(False, blnIsAppointmentFolder, True)
350:                End If
360:            End If
            End If

370:        objPTSExplorerCalContextualRibbonTab.Invalidate()
380:        objPTSExplorerCalTableRibbonTab.Invalidate()
390:        objPTSExplorerTaskRibbonTab.Invalidate()
400:        objPTSExplorerCalRibbonTab.Invalidate()
410:    End If

420:    objSelectedItem = Nothing

430:    Exit Sub
' Errors go to the shared handler, and objSelectedItem is not released on this path.
L0:
440:    subGlobalErrorHandler(Err, Erl, "Addin.SelectionChange", "")
    End Sub

    ''' <summary>
    ''' Sets the explorer layout of the appointment form region.
    ''' </summary>
    Public Sub setPreviewLayOut(ByVal layout As ADXOlExplorerLayout)
        AppointmentForm.ExplorerLayout = layout
    End Sub

    ''' <summary>
    ''' Returns the explorer layout of the appointment form region.
    ''' </summary>
    Public Function getPreviewLayOut() As ADXOlExplorerLayout
        getPreviewLayOut = AppointmentForm.ExplorerLayout
    End Function

    ''' <summary>
    ''' Configures the inspector's publish, withdraw, open and unlink buttons for one item. A
    ''' message class containing "IPM.TASK" after upper-casing (for example "IPM.Task.Custom")
    ''' selects the task buttons, and any other class selects the calendar ones. An unreadable class
    ''' falls back to type checks and otherwise defaults to calendar. A non-empty ReportedID such as
    ''' "42" turns the caption into "Update #42" and, subject to the two settings, reveals "Withdraw
    ''' #42", "Open #42" and "Unlink #42".
    ''' </summary>
    Private Sub ShowFieldsInspector(ByVal ouiItem As Object)
10:     On Error GoTo L0
20:     Dim strReportedId As String
30:     Dim strSubject As String = ""
40:     Dim blnIsTaskReports As Boolean = False
        ' Settings drive button visibility, so nothing is changed until they have been read.
        If objMySettings Is Nothing Then
            Exit Sub
        End If
50:     On Error Resume Next
60:     strSubject = UCase(ouiItem.messageclass)
70:     Err.Clear()

80:     If strSubject = "" Then
90:         If TypeOf ouiItem Is AppointmentItem Then '      IPM.Appointment 
100:            blnIsTaskReports = False

110:        ElseIf TypeOf ouiItem Is TaskItem Then '      IPM.Task
120:            blnIsTaskReports = True
130:        End If
140:    Else
150:        If InStr(strSubject, "IPM.TASK") > 0 Then
160:            blnIsTaskReports = True
170:        Else
180:            blnIsTaskReports = False
190:        End If
200:    End If
210:    On Error GoTo L0
220:    cmdReportIC.Visible = True
240:    cmdReportIT.Visible = True
300:    If Not blnIsTaskReports Then
310:        cmdReportIC.Caption = "Publish"
320:        cmdWithdrawReportIC.Visible = False
330:        cmdOpenIC.Visible = False
340:        cmdUntagIC.Visible = False
350:    Else
360:        cmdReportIT.Caption = "Publish"
370:        cmdWithdrawReportIT.Visible = False
380:        cmdOpenIT.Visible = False
390:        cmdUntagIT.Visible = False
400:    End If


        'Report ID - reportedID
        Dim blnStateReported As Boolean

410:    blnStateReported = False
430:    strReportedID = GetFieldValueFromItem(ouiItem, "ReportedID", vbString, False)

440:    If strReportedID <> "" Then
450:        blnStateReported = True
470:        If Not blnIsTaskReports Then
480:            cmdReportIC.Caption = "Update #" & strReportedID
490:        Else
500:            cmdReportIT.Caption = "Update #" & strReportedID
510:        End If
520:        If objMySettings.AllowUpdateToReportedData = 0 Then
530:            If Not blnIsTaskReports Then
540:                cmdReportIC.Visible = False
550:            Else
560:                cmdReportIT.Visible = False
570:            End If
590:        End If
600:    End If

1060:   If blnStateReported And objMySettings.AllowWithdrawalOfReportedData <> 0 Then
1130:       If Not blnIsTaskReports Then
1140:           cmdWithdrawReportIC.Caption = "Withdraw #" & strReportedID
1150:           cmdWithdrawReportIC.Visible = True
1160:           cmdOpenIC.Caption = "Open #" & strReportedID
1170:           cmdOpenIC.Visible = True
1180:           cmdUntagIC.Caption = "Unlink #" & strReportedID
1190:           cmdUntagIC.Visible = True
1200:       Else
1210:           cmdWithdrawReportIT.Caption = "Withdraw #" & strReportedID
1220:           cmdWithdrawReportIT.Visible = True
1230:           cmdOpenIT.Caption = "Open #" & strReportedID
1240:           cmdOpenIT.Visible = True
1250:           cmdUntagIT.Caption = "Unlink #" & strReportedID
1260:           cmdUntagIT.Visible = True
1270:       End If
1280:   End If

1290:   If Not blnIsTaskReports Then
1300:       objPTSInspectorCalRibbonTab.Invalidate()
1310:   Else
1320:       objPTSInspectorTaskRibbonTab.Invalidate()
1330:   End If
1340:   Exit Sub
' Errors go to the shared handler; a failure part-way leaves buttons in their partly updated state
' and skips the invalidate.
L0:
1350:   subGlobalErrorHandler(Err, Erl, "Addin.ShowFieldsInspector", "")
    End Sub
End Class
