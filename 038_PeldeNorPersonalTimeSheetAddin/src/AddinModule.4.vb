' Outlook add-in module, built on Add-in Express, that puts time-sheet groups or tabs on the
' Outlook explorer ribbon and keeps them in step with the current folder and selection. At
' initialization it stores the Outlook application, the MAPI namespace, the version and the
' settings in shared globals. Before the ribbon is built it reads placement options from the
' registry and either merges its groups into built-in Outlook tabs or adds stand-alone tabs.
' Folder switches show or hide those tabs by the folder's default item type. Selection changes
' fetch the selected item, switch the controls between single-item, multi-item and empty modes,
' and invalidate the tabs so Outlook re-queries them. The blnRibbonLoaded flag blocks
' folder-switch handling until ribbon setup has run, or from initialization on Outlook versions
' below 14.
Option Explicit On
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports AddinExpress
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports PeldeNor.PersonalTimeSheetCommon
Imports PeldeNor.PersonalTimeSheetCommon.mCommonCodes
Imports PeldeNor.PersonalTimeSheetCommon.modErrorHandling
Imports PeldeNor.PersonalTimeSheetCommon.mGlobalVariables
Imports PeldeNor.PersonalTimeSheetCommon.mOutlookCode

Partial Public Class AddinModule
    Inherits ADXAddinModule

    ''' <summary>
    ''' Reset to False each time subTrackRequiredFolder runs to completion.
    ''' </summary>
    Public blnViewsEC_Loaded As Boolean = False
    ''' <summary>
    ''' Read from the registry in AddinModule_OnRibbonBeforeCreate. 0 binds the explorer tabs to
    ''' built-in Outlook tabs; any other value makes them separate tabs. subTrackRequiredFolder
    ''' reads the copy in objMySettings instead of this field.
    ''' </summary>
    Public intUseDedicatedRibbonTabExplorer As Integer = 0
    Public intUseDedicatedRibbonTabInspector As Integer = 0
    ''' <summary>
    ''' Loaded from the registry value "InspectorRibbonPlacement" in
    ''' AddinModule_OnRibbonBeforeCreate, with "0" as the default.
    ''' </summary>
    Public InspectorRibbonPlacement As Integer = 0
    ''' <summary>
    ''' 0 anchors the groups or tabs before named built-in ribbon elements; any other value clears
    ''' the anchor, so the default position applies.
    ''' </summary>
    Public ExplorerRibbonPlacement As Integer = 0
    ''' <summary>
    ''' Set once the ribbon options have been applied. It is also set at initialization on Outlook
    ''' below 14, so on those versions AddinModule_OnRibbonBeforeCreate returns at once and the
    ''' registry placement is not read.
    ''' </summary>
    Public blnRibbonLoaded As Boolean = False

    ''' <summary>
    ''' Creates the component container on first request and returns the same instance afterwards.
    ''' </summary>
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        If components Is Nothing Then components = New System.ComponentModel.Container
        Return components
    End Function
    ''' <summary>
    ''' COM registration hook: registration of the add-in is handed to Add-in Express.
    ''' </summary>
    <ComRegisterFunctionAttribute()> _
    Public Shared Sub AddinRegister(ByVal t As Type)
        ADXAddinModule.ADXRegister(t)
    End Sub
    ''' <summary>
    ''' COM unregistration hook, handed to Add-in Express in the same way.
    ''' </summary>
    <ComUnregisterFunctionAttribute()> _
    Public Shared Sub AddinUnregister(ByVal t As Type)
        ADXAddinModule.ADXUnregister(t)
    End Sub
    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

    ''' <summary>
    ''' Visual styles are enabled before InitializeComponent, because they only apply to controls
    ''' created after the call.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Hides the base property so callers get the instance already typed as this module.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            Return CType(ADXAddinModule.CurrentInstance, AddinModule)
        End Get
    End Property

    ''' <summary>
    ''' The host application cast to the Outlook application interface; the other members use it to
    ''' reach explorers and folders.
    ''' </summary>
    Public ReadOnly Property OutlookApp() As Outlook._Application
        Get
            Return CType(Me.HostApplication, Outlook._Application)
        End Get
    End Property
    ''' <summary>
    ''' Reloads captions and icons, then forces a selection refresh. Passing True skips the check
    ''' that exits when the selected item is unchanged.
    ''' </summary>
    Public Sub UpdateRibbons()
        subLoadCaptions()
        subSelectionChange(True)
    End Sub
    ''' <summary>
    ''' Resume Next replaces the GoTo handler straight away, so a failing Outlook call is skipped
    ''' and the following lines still run. For a calendar folder with
    ''' intUseDedicatedRibbonTabExplorer at 0, the calendar, table and contextual tabs become
    ''' visible and the task tab is hidden. With any other value, only the calendar tab of the four
    ''' is shown. The blnSkip argument does not change the result.
    ''' </summary>
    Private Sub subTrackRequiredFolder(ByVal oufCurrentSelectFolder As Outlook.MAPIFolder, Optional ByVal blnSkip As Boolean = False)
10:         On Error GoTo PROC_ERR
20:         On Error Resume Next

30:         If Not oufCurrentSelectFolder Is Nothing Then
40:             Select Case oufCurrentSelectFolder.DefaultItemType
                ' Calendar folders show the calendar tab. Whether the table-view and appointment
                ' contextual tabs also show depends on the settings value, not on the field in
                ' this class.
                Case Outlook.OlItemType.olAppointmentItem
50:                     objPTOExplorerCalRibbonTab.Visible = True
60:                     objPTOExplorerTaskRibbonTab.Visible = False

70:                     If mGlobalVariables.objMySettings.intUseDedicatedRibbonTabExplorer = 0 Then
80:                         objPTOExplorerCalTableRibbonTab.Visible = True
90:                         objPTOExplorerCalContextualRibbonTab.Visible = True
100:                    Else
110:                        objPTOExplorerCalTableRibbonTab.Visible = False
120:                        objPTOExplorerCalContextualRibbonTab.Visible = False
130:                    End If

140:                    ' Added to select the current view
                    ' The view name is only read when the folder holds items, so an empty folder
                    ' keeps the previous SelectedViewID.
                    If oufCurrentSelectFolder.Items.Count > 0 Then
                        SelectedViewID = oufCurrentSelectFolder.CurrentView.Name
                    End If

                    ' Stores the layout reported by the appointment preview form region for later
                    ' use.
                    SelectedLayOutIDCalendar = AppointmentPreviewFormSP.ExplorerLayout

150:                Case Outlook.OlItemType.olTaskItem
160:                    objPTOExplorerCalRibbonTab.Visible = False
170:                    objPTOExplorerTaskRibbonTab.Visible = True

180:                    objPTOExplorerCalTableRibbonTab.Visible = False
190:                    objPTOExplorerCalContextualRibbonTab.Visible = False

200:                    ' Added to select the current view
                    ' Same rule as for calendars: an empty task folder leaves SelectedViewID
                    ' unchanged.
                    If oufCurrentSelectFolder.Items.Count > 0 Then
                        SelectedViewID = oufCurrentSelectFolder.CurrentView.Name
                    End If

                    ' The task case takes its layout from the task preview form region.
                    SelectedLayOutIDTask = TaskPreviewFormSP.ExplorerLayout

210:                Case Else
220:                    objPTOExplorerCalRibbonTab.Visible = False
230:                    objPTOExplorerTaskRibbonTab.Visible = False
240:                    objPTOExplorerCalTableRibbonTab.Visible = False
250:                    objPTOExplorerCalContextualRibbonTab.Visible = False

                    ' Any other folder type hides all four tabs and clears the view ID, so no
                    ' calendar or task view is carried over.
                    SelectedViewID = ""
260:            End Select
        End If

270:        Err.Clear()
280:        blnViewsEC_Loaded = False
290:        Exit Sub
PROC_ERR:
300:        subGlobalErrorHandler(Err, Erl, "adxOutlookEvents_ExplorerFolderSwitch", "")
    End Sub
    ''' <summary>
    ''' Ignored until ribbon setup has run. CurrentFolder is read late-bound under Resume Next, so a
    ''' failure leaves the folder as Nothing and nothing changes. The GoTo handler is then put back
    ''' for the tracking call.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerFolderSwitch(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerFolderSwitch
10:         On Error GoTo PROC_ERR
20:         If Not blnRibbonLoaded Then Exit Sub
30:         Dim oufCurrentSelectFolder As Outlook.MAPIFolder = Nothing

40:         On Error Resume Next
50:         oufCurrentSelectFolder = explorer.CurrentFolder
60:         Err.Clear()

70:         On Error GoTo PROC_ERR

80:         If Not oufCurrentSelectFolder Is Nothing Then
90:             subTrackRequiredFolder(oufCurrentSelectFolder)
100:        End If

110:        oufCurrentSelectFolder = Nothing
120:        Exit Sub
PROC_ERR:
130:        subGlobalErrorHandler(Err, Erl, "Explorer.adxOutlookEvents_ExplorerFolderSwitch", "")
    End Sub
    ''' <summary>
    ''' Despite its name, this re-runs the folder visibility logic for the active explorer instead
    ''' of invalidating controls. Every error is suppressed, so a missing explorer simply leaves the
    ''' tabs as they are.
    ''' </summary>
    Public Sub InvalidateRibbon()
        On Error Resume Next
20:         Dim oufCurrentSelectFolder As Outlook.MAPIFolder = Nothing

30:         On Error Resume Next
40:         oufCurrentSelectFolder = OutlookApp.ActiveExplorer().CurrentFolder
50:         Err.Clear()

70:         If Not oufCurrentSelectFolder Is Nothing Then
80:             subTrackRequiredFolder(oufCurrentSelectFolder, True)
90:         End If

100:        oufCurrentSelectFolder = Nothing

        Err.Clear()
110:        Exit Sub
PROC_ERR:
120:        subGlobalErrorHandler(Err, Erl, "Addin.InvalidateRibbon", "")
    End Sub
    ''' <summary>
    ''' Outlook version 12 gives the report and withdraw buttons image-list indexes 0 and 1. Later
    ''' versions give them built-in ImageMso icons instead. The static-fields button icon is also
    ''' chosen by version. Then every group caption is set and the tabs are invalidated, so Outlook
    ''' reads the new values.
    ''' </summary>
    Private Sub subLoadCaptions()
10:         On Error GoTo PROC_ERR
20:         On Error Resume Next

30:         Dim strAdpPrimaryKeyMSO As String
40:         Dim strHyperlinkInsertMSO As String
50:         Dim strViewsFormViewMSO As String
60:         Dim strStartAfterPreviousMSO As String
70:         Dim strGanttDataImportMSO As String
80:         Dim strGanttDataExportMSO As String
90:         Dim strGanttTaskUnlinkMSO As String
100:        Dim strGroupExportMSO As String

110:        If intOutlookVersion = 12 Then
120:            strAdpPrimaryKeyMSO = "AdpPrimaryKey"
130:            strHyperlinkInsertMSO = "HyperlinkInsert"
140:            strViewsFormViewMSO = "ViewsFormView"
150:            strStartAfterPreviousMSO = "StartAfterPrevious"

160:            cmdReportEC.Image = 0
170:            cmdReportET.Image = 0
180:            cmdReportIC.Image = 0

190:            cmdReportIT.Image = 0
200:            cmdReportECT.Image = 0
210:            cmdReportECC.Image = 0

220:            cmdWithdrawReportEC.Image = 1
230:            cmdWithdrawReportET.Image = 1
240:            cmdWithdrawReportIC.Image = 1
250:            cmdWithdrawReportIT.Image = 1
260:            cmdWithdrawReportECT.Image = 1
270:            cmdWithdrawReportECC.Image = 1
280:        Else
290:            strStartAfterPreviousMSO = "TimeInsert"
300:            strGanttDataImportMSO = "GanttDataImport"
310:            strGanttDataExportMSO = "GanttDataExport"
320:            strAdpPrimaryKeyMSO = "AdpPrimaryKey"
330:            strHyperlinkInsertMSO = "DetectURLs"
340:            strViewsFormViewMSO = "GroupVirtualListActions"
350:            strGanttTaskUnlinkMSO = "GanttTaskUnlink"
360:            strGroupExportMSO = "GroupExport"

370:            cmdReportEC.ImageMso = strGanttDataImportMSO
380:            cmdReportET.ImageMso = strGanttDataImportMSO
390:            cmdReportIC.ImageMso = strGanttDataImportMSO
400:            cmdReportIT.ImageMso = strGanttDataImportMSO
410:            cmdReportECT.ImageMso = strGanttDataImportMSO
420:            cmdReportECC.ImageMso = strGanttDataImportMSO

430:            cmdWithdrawReportEC.ImageMso = strGanttDataExportMSO
440:            cmdWithdrawReportET.ImageMso = strGanttDataExportMSO
450:            cmdWithdrawReportIC.ImageMso = strGanttDataExportMSO
460:            cmdWithdrawReportIT.ImageMso = strGanttDataExportMSO
470:            cmdWithdrawReportECT.ImageMso = strGanttDataExportMSO
480:            cmdWithdrawReportECC.ImageMso = strGanttDataExportMSO
490:        End If

500:        cmdStaticFieldsEC.ImageMso = strViewsFormViewMSO
510:        cmdStaticFieldsET.ImageMso = strViewsFormViewMSO
520:        cmdStaticFieldsIC.ImageMso = strViewsFormViewMSO
530:        cmdStaticFieldsIT.ImageMso = strViewsFormViewMSO
540:        cmdStaticFieldsECT.ImageMso = strViewsFormViewMSO
550:        cmdStaticFieldsECC.ImageMso = strViewsFormViewMSO

        ' Each caption carries the file version. If fileVersion returned "1.2.3", the caption
        ' would read "Personal TimeSheet (1.2.3)".
        objPTOExplorerCalTableRibbonTabGroup.Caption = "Personal TimeSheet (" & fileVersion() & ")"
570:        objPTOExplorerCalContextualRibbonTabGroup.Caption = "Personal TimeSheet (" & fileVersion() & ")"
580:        objPTOExplorerCalRibbonTabGroup.Caption = "Personal TimeSheet (" & fileVersion() & ")"
590:        objPTOExplorerTaskRibbonTabGroup.Caption = "Personal TimeSheet (" & fileVersion() & ")"

600:        objTTOInspectorCalRibbonTabGroup.Caption = "Personal TimeSheet (" & fileVersion() & ")"
610:        objPTOInspectorTaskRibbonTab.Caption = "Personal TimeSheet (" & fileVersion() & ")"
620:        objPTOExplorerCalTableRibbonTab.Caption = "Personal TimeSheet (" & fileVersion() & ")"

630:        objPTOExplorerCalRibbonTab.Invalidate()
640:        objPTOExplorerTaskRibbonTab.Invalidate()
650:        objPTOExplorerCalContextualRibbonTab.Invalidate()

660:        objPTOExplorerCalTableRibbonTab.Invalidate()

670:        Err.Clear()
680:        Exit Sub
PROC_ERR:
690:        subGlobalErrorHandler(Err, Erl, "AddinModule.subLoadCaptions", "")
    End Sub
    ''' <summary>
    ''' Shutdown under Resume Next, so subEndClientAddin still runs if subEnd fails.
    ''' </summary>
    Private Sub AddinModule_AddinFinalize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinFinalize
        On Error Resume Next
10:         subEnd()
20:         subEndClientAddin()
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Fills shared globals that other modules rely on. The order matters: OutlookApp must be
    ''' reachable before the version is read and the settings are loaded.
    ''' </summary>
    Private Sub AddinModule_AddinInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinInitialize
10:         On Error Resume Next
30:         objAddinInstance = CurrentInstance
20:         oua = Me.OutlookApp
        ' The MAPI namespace is kept globally for later folder and item lookups.
        ounCurrNameSpace = Me.OutlookApp.GetNamespace("MAPI")
40:         intOutlookVersion = OutlookVersion2(Me.OutlookApp)
50:         If intOutlookVersion < 14 Then
60:             blnRibbonLoaded = True
70:         End If

80:         objMySettings = New cMySettings()
90:         objMySettings.ReadSettings(False)
100:        Err.Clear()
    End Sub
    ''' <summary>
    ''' All four explorer tabs start hidden, and only folder tracking makes them visible. The silent
    ''' form is shown topmost and its startup timer is enabled, so further startup work runs from
    ''' that timer after this handler returns. Captions are loaded last.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinStartupComplete
10:         On Error Resume Next
20:         objPTOExplorerCalRibbonTab.Visible = False
30:         objPTOExplorerTaskRibbonTab.Visible = False

40:         objPTOExplorerCalTableRibbonTab.Visible = False
50:         objPTOExplorerCalContextualRibbonTab.Visible = False

60:         objAddinInstance = CurrentInstance
70:         fSilentForm.TopMost = True
80:         fSilentForm.Show()
90:         fSilentForm.timerStartup.Enabled = True

100:        subLoadCaptions()

110:        Err.Clear()
    End Sub
    ''' <summary>
    ''' Runs its body only once, because blnRibbonLoaded is set before the work. For example,
    ''' dedicated=0 with placement=0 puts the calendar group on TabCalendar before GroupCalendarNew.
    ''' Dedicated=1 with placement=0 adds a separate tab placed before TabCalendar. Any nonzero
    ''' placement clears the anchors.
    ''' </summary>
    Private Sub AddinModule_OnRibbonBeforeCreate(sender As Object, ribbonId As String) Handles MyBase.OnRibbonBeforeCreate
10:         On Error GoTo PROC_ERR
        ' Resume Next overrides the GoTo handler, so registry or ribbon property failures are
        ' skipped and captions are still loaded.
        On Error Resume Next
20:         If blnRibbonLoaded Then Exit Sub

30:         intOutlookVersion = OutlookVersion2(Me.OutlookApp)
40:         blnRibbonLoaded = True

50:         InspectorRibbonPlacement = ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0")
60:         intUseDedicatedRibbonTabInspector = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0")
70:         intUseDedicatedRibbonTabExplorer = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0")
80:         ExplorerRibbonPlacement = ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0")

90:         If intUseDedicatedRibbonTabExplorer = 0 Then
100:            objPTOExplorerCalRibbonTab.IdMso = "TabCalendar"
110:            objPTOExplorerCalTableRibbonTab.IdMso = "TabCalendarTableView"
120:            objPTOExplorerCalContextualRibbonTab.IdMso = "TabAppointment"

130:            objPTOExplorerTaskRibbonTab.IdMso = "TabTasks"
140:            If ExplorerRibbonPlacement = 0 Then
150:                objPTOExplorerCalRibbonTabGroup.InsertBeforeIdMso = "GroupCalendarNew"
160:                objPTOExplorerCalTableRibbonTabGroup.InsertBeforeIdMso = "GroupCalendarNew"
170:                objPTOExplorerCalContextualRibbonTabGroup.InsertBeforeIdMso = "GroupAppointmentActions"

180:                objPTOExplorerTaskRibbonTabGroup.InsertBeforeIdMso = "GroupTasksNew"
190:            Else
200:                objPTOExplorerCalTableRibbonTabGroup.InsertBeforeIdMso = ""
210:                objPTOExplorerCalRibbonTabGroup.InsertBeforeIdMso = ""
220:                objPTOExplorerCalContextualRibbonTabGroup.InsertBeforeIdMso = ""
230:                objPTOExplorerTaskRibbonTabGroup.InsertBeforeIdMso = ""
240:            End If
250:        Else
260:            objPTOExplorerCalRibbonTab.IdMso = ""
270:            objPTOExplorerTaskRibbonTab.IdMso = ""
280:            objPTOExplorerCalTableRibbonTab.IdMso = ""
290:            objPTOExplorerCalContextualRibbonTab.IdMso = ""

300:            If ExplorerRibbonPlacement = 0 Then
310:                objPTOExplorerCalRibbonTab.InsertBeforeIdMso = "TabCalendar"
320:                objPTOExplorerCalTableRibbonTab.InsertBeforeIdMso = "TabCalendarTableView"
330:                objPTOExplorerCalContextualRibbonTab.InsertBeforeIdMso = "TabAppointment"
340:                objPTOExplorerTaskRibbonTab.InsertBeforeIdMso = "TabTasks"
350:            Else
360:                objPTOExplorerCalRibbonTab.InsertBeforeIdMso = ""
370:                objPTOExplorerCalTableRibbonTab.InsertBeforeIdMso = ""
380:                objPTOExplorerCalContextualRibbonTab.InsertBeforeIdMso = ""
390:                objPTOExplorerTaskRibbonTab.InsertBeforeIdMso = ""
400:            End If
410:        End If

420:        subLoadCaptions()

        Err.Clear()
430:        Exit Sub
PROC_ERR:
440:        subGlobalErrorHandler(Err, Erl, "AddinModule_OnRibbonBeforeCreate", "")
    End Sub
    ''' <summary>
    ''' dicList is late-bound: its Values must enumerate cPair objects. Blank or whitespace values
    ''' are skipped. Each item's caption and Id are both the value text, so equal values give equal
    ''' Ids. With values "A", " ", "B" and blnEmptyWhiteSpace True, the combo gets A, B, then a
    ''' blank item with Id "Empty".
    ''' </summary>
    Public Sub PopulateComboListRibbon(ByVal dicList As Object, ByRef cmbCombo As AddinExpress.MSO.ADXRibbonComboBox, Optional ByVal blnEmptyWhiteSpace As Boolean = False)
30:         Dim objPair As cPair
40:         Dim strData As String = ""
60:         On Error GoTo PROC_ERR
50:         Dim mnu As New AddinExpress.MSO.ADXRibbonItem()
70:         cmbCombo.Items.Clear()

80:         For Each objPair In dicList.Values
90:             strData = objPair.Value
100:            If Trim(strData) <> "" Then
110:                mnu = New AddinExpress.MSO.ADXRibbonItem
120:                mnu.Caption = strData
130:                mnu.Id = strData
140:                mnu.ImageTransparentColor = System.Drawing.Color.Transparent
150:                cmbCombo.Items.Add(mnu)
160:            End If
170:        Next

180:        If blnEmptyWhiteSpace Then
190:            mnu = New AddinExpress.MSO.ADXRibbonItem
200:            mnu.Id = "Empty"
210:            mnu.Caption = ""
220:            cmbCombo.Items.Add(mnu)
230:        End If

240:        Exit Sub
PROC_ERR:
250:        subGlobalErrorHandler(Err, Erl, "AddinModule.PopulateComboListRibbon", "")
    End Sub
    ''' <summary>
    ''' Same pattern for the task activities of a project. Entries that are Nothing or have a blank
    ''' Activity are skipped. Each remaining activity becomes both the caption and the Id, and an
    ''' optional blank "Empty" item is added at the end.
    ''' </summary>
    Public Sub PopulateTasksComboListRibbon(ByVal objTempDic As cTasksPerProject, ByVal cmbCombo As AddinExpress.MSO.ADXRibbonComboBox, Optional ByVal blnEmptyWhiteSpace As Boolean = False)
30:         Dim objTaskClient As cTasksClient
50:         On Error GoTo PROC_ERR
40:         Dim mnu As New AddinExpress.MSO.ADXRibbonItem()

60:         cmbCombo.Items.Clear()
70:         For Each objTaskClient In objTempDic.dicList.Values
80:             If Not objTaskClient Is Nothing Then
90:                 If Trim(objTaskClient.Activity) <> "" Then
100:                    mnu = New AddinExpress.MSO.ADXRibbonItem
110:                    mnu.Caption = objTaskClient.Activity
120:                    mnu.Id = objTaskClient.Activity
130:                    mnu.ImageTransparentColor = System.Drawing.Color.Transparent
140:                    cmbCombo.Items.Add(mnu)
150:                End If
160:            End If
170:        Next

180:        If blnEmptyWhiteSpace Then
190:            mnu = New AddinExpress.MSO.ADXRibbonItem
200:            mnu.Id = "Empty"
210:            mnu.Caption = ""
220:            cmbCombo.Items.Add(mnu)
230:        End If

240:        Exit Sub
PROC_ERR:
250:        subGlobalErrorHandler(Err, Erl, "AddinModule.PopulateTasksComboListRibbon", "")
    End Sub

    ''' <summary>
    ''' Ordinary selection events are not forced, so the unchanged-item check in subSelectionChange
    ''' applies.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerSelectionChange(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerSelectionChange
        subSelectionChange()
    End Sub
    ''' <summary>
    ''' Only calendar and task folders are handled, and errors are ignored throughout. The EntryID
    ''' of the stored objSelectedItem is compared with that of the newly fetched item. A multi-item
    ''' Selection gives an empty new ID. The method exits early only when not forced and both IDs
    ''' are equal and non-empty.
    ''' </summary>
    Public Sub subSelectionChange(Optional ByVal blnForced As Boolean = False)
10:         On Error GoTo PROC_ERR
20:         Dim strOldEntryID As String = ""
30:         Dim strNewEntryID As String = ""
40:         Dim expCurrExplorer As Outlook.Explorer = Nothing
50:         Dim oufCurrentSelectFolder As Outlook.MAPIFolder = Nothing

60:         On Error Resume Next

70:         expCurrExplorer = oua.ActiveExplorer
80:         oufCurrentSelectFolder = expCurrExplorer.CurrentFolder

90:         If oufCurrentSelectFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Or _
         oufCurrentSelectFolder.DefaultItemType = Outlook.OlItemType.olTaskItem Then
100:            If Not objSelectedItem Is Nothing Then
110:                strOldEntryID = objSelectedItem.EntryID
120:            End If

130:            objSelectedItem = GetCurrentSelectedItem(True, True)

140:            If Not objSelectedItem Is Nothing Then
150:                If Not TypeOf (objSelectedItem) Is Outlook.Selection Then
160:                    strNewEntryID = objSelectedItem.EntryID
170:                End If
180:            End If

190:            If Not blnForced Then
200:                If strOldEntryID = strNewEntryID And strNewEntryID <> "" Then
                    Exit Sub
                End If
210:            End If

220:            Err.Clear()

230:            On Error Resume Next

240:            Dim blnIsCalendarFolder As Boolean

250:            If oufCurrentSelectFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
260:                blnIsCalendarFolder = True
270:            Else
280:                blnIsCalendarFolder = False
290:            End If

300:            If objSelectedItem Is Nothing Then
310:                ShowAllControls(False, blnIsCalendarFolder, False)
320:            Else
                ' A single item shows all controls and fills them with its fields. A Selection
                ' with items switches to multi-item mode. A Selection with no items changes no
                ' controls, and only the invalidation below runs. No item at all hides the item
                ' controls.
                If Not TypeOf (objSelectedItem) Is Outlook.Selection Then
330:                    ShowAllControls(True, blnIsCalendarFolder, False)
340:                    ShowFields(objSelectedItem)
350:                Else
360:                    If objSelectedItem.Count > 0 Then
370:                        ShowAllControls(False, blnIsCalendarFolder, True)
380:                        ShowMultipleItemsMode()
390:                    End If
400:                End If
            End If

410:            objPTOExplorerCalContextualRibbonTab.Invalidate()
420:            objPTOExplorerCalTableRibbonTab.Invalidate()

430:            objPTOExplorerTaskRibbonTab.Invalidate()
440:            objPTOExplorerCalRibbonTab.Invalidate()
450:        End If

460:        If intOutlookVersion > 14 Then
            ' The explorer COM reference is released only on versions above 14. The selected item
            ' is released on every version.
            ReleaseCOM(expCurrExplorer)
        End If

        ' After release, the shared objSelectedItem is set to Nothing, so the next call starts
        ' with no stored item.
        ReleaseCOM(objSelectedItem)

470:        expCurrExplorer = Nothing
480:        oufCurrentSelectFolder = Nothing
490:        objSelectedItem = Nothing

500:        Exit Sub
PROC_ERR:
510:        subGlobalErrorHandler(Err, Erl, "Addin.SelectionChange", "")
    End Sub
End Class
