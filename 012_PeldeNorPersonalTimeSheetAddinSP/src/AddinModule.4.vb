' Shows, hides, captions and sets images for the add-in's Outlook ribbon buttons in explorer and
' inspector windows, for appointment and task items. In explorer windows, ShowFields adjusts the
' buttons for one item: the EC/ECC/ECT buttons for non-task items and the ET buttons for tasks. It
' decides between these by the item's message class and its ReportedID field. ShowAllControls sets
' the same buttons by flags. Inspector events and the inspector ribbon tabs' PropertyChanging
' handlers check the item's message class with IsSupportedTimeSheetItems, then pass the item to
' ShowFieldsInspector. Click handlers hand the work to mActions, and the static-field buttons
' first pass the mLicense.subGetLicense check and afterwards call subSelectionChange(True). Each
' routine sends errors to modErrorHandling.subGlobalErrorHandler with Erl() and its own routine
' name.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports AddinExpress.MSO
Imports AddinExpress.MSO.Presentation
Imports AddinExpress.OL
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports PeldeNor.PersonalTimeSheetCommonSP
Imports FarPoint
Imports System.Data.OleDb
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Decides whether the item is a task from its upper-cased MessageClass, and uses TypeOf only
    ''' when that read fails or gives an empty string, so an item of neither type with no class
    ''' counts as non-task. It then resets the Publish captions and hides Withdraw, Unlink and Open
    ''' before applying the ReportedID rules. Only the button set for the detected item type is
    ''' changed, so the other set keeps its earlier state.
    ''' </summary>
    Private Sub ShowFields(ByVal ouiItem As Object)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Purpose:   Shows/Hides the tagging menu/toolbar items   '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
10:         On Error GoTo Error_Handler
30:         Dim strMsgClass As String = ""
40:         Dim boolIsTask As Boolean = False
50:         'checks whether message itsm
60:         On Error Resume Next
70:         strMsgClass = UCase(ouiItem.MessageClass)
80:         Err.Clear()
90:         On Error GoTo Error_Handler
100:        If strMsgClass = "" Then
110:            If TypeOf ouiItem Is AppointmentItem Then
120:                boolIsTask = False
130:            ElseIf TypeOf ouiItem Is TaskItem Then
140:                boolIsTask = True
150:            End If
160:        Else
170:            If InStr(strMsgClass, "IPM.TASK") > 0 Then
180:                boolIsTask = True
190:            Else
200:                boolIsTask = False
210:            End If
220:        End If

230:        On Error GoTo Error_Handler

280:        cmdReportEC.Visible = True
290:        cmdReportECC.Visible = True
300:        cmdReportECT.Visible = True
310:        cmdReportET.Visible = True

370:        If boolIsTask = False Then
380:            cmdReportEC.Caption = "Publish"
390:            cmdReportECC.Caption = "Publish"
400:            cmdReportECT.Caption = "Publish"

410:            cmdWithdrawReportEC.Visible = False
420:            cmdWithdrawReportECC.Visible = False
430:            cmdWithdrawReportECT.Visible = False

440:            cmdUntagECT.Visible = False
450:            cmdUntagECC.Visible = False
460:            cmdUntagEC.Visible = False

470:            cmdOpenEC.Visible = False
480:            cmdOpenECC.Visible = False
490:            cmdOpenECT.Visible = False
500:        Else

510:            cmdOpenET.Visible = False
520:            cmdUntagET.Visible = False

530:            cmdReportET.Caption = "Publish"

540:            cmdWithdrawReportET.Visible = False

550:        End If

        ' blnReported is True only when the trimmed ReportedID is not empty, so a whitespace-only
        ' value counts as unreported. The withdrawal block below depends on it. Example: a
        ' ReportedID of " 42 " becomes "42", giving "Update #42" and, when withdrawal is allowed,
        ' "Withdraw #42", "Unlink #42" and "Open #42".
        Dim blnReported As Boolean
590:        blnReported = False
600:        Dim strReportedID As String
610:        strReportedID = Trim(mRedemption.GetFieldValueFromItem(ouiItem, "ReportedID", VariantType.String, False))

620:        If strReportedID <> "" Then
630:            blnReported = True
650:            If boolIsTask = False Then
660:                cmdReportEC.Caption = "Update #" & strReportedID
670:                cmdReportECC.Caption = "Update #" & strReportedID
680:                cmdReportECT.Caption = "Update #" & strReportedID
690:            Else
700:                cmdReportET.Caption = "Update #" & strReportedID
710:            End If

720:            If mGlobalVariables.objMySettings.AllowUpdateToReportedData = 0 Then

740:                If boolIsTask = False Then
750:                    cmdReportEC.Visible = False
760:                    cmdReportECC.Visible = False
770:                    cmdReportECT.Visible = False
780:                Else
790:                    cmdReportET.Visible = False
800:                End If

810:            End If
820:        End If

1560:       If blnReported = True Then
1570:           If PeldeNor.PersonalTimeSheetCommonSP.mGlobalVariables.objMySettings.AllowWithdrawalOfReportedData <> 0 Then
1640:               If boolIsTask = False Then
1650:                   cmdWithdrawReportEC.Caption = "Withdraw #" & strReportedID
1660:                   cmdWithdrawReportEC.Visible = True
1670:                   cmdWithdrawReportECC.Caption = "Withdraw #" & strReportedID
1680:                   cmdWithdrawReportECC.Visible = True
1690:                   cmdWithdrawReportECT.Caption = "Withdraw #" & strReportedID
1700:                   cmdWithdrawReportECT.Visible = True

1710:                   cmdUntagEC.Caption = "Unlink #" & strReportedID
1720:                   cmdUntagEC.Visible = True
1730:                   cmdUntagECC.Caption = "Unlink #" & strReportedID
1740:                   cmdUntagECC.Visible = True
1750:                   cmdUntagECT.Caption = "Unlink #" & strReportedID
1760:                   cmdUntagECT.Visible = True

1770:                   cmdOpenEC.Caption = "Open #" & strReportedID
1780:                   cmdOpenEC.Visible = True
1790:                   cmdOpenECC.Caption = "Open #" & strReportedID
1800:                   cmdOpenECC.Visible = True
1810:                   cmdOpenECT.Caption = "Open #" & strReportedID
1820:                   cmdOpenECT.Visible = True
1830:               Else

1840:                   cmdWithdrawReportET.Caption = "Withdraw #" & strReportedID
1850:                   cmdWithdrawReportET.Visible = True
1860:                   cmdUntagET.Caption = "Unlink #" & strReportedID
1870:                   cmdUntagET.Visible = True
1880:                   cmdOpenET.Caption = "Open #" & strReportedID
1890:                   cmdOpenET.Visible = True
1900:               End If
1910:           End If
1920:       End If

1930:       Exit Sub
' Erl() returns the numeric label of the last labelled statement run, which is why the statements
' carry labels such as 610. The handler can then report the step that failed.
Error_Handler:
1940:       Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Addin.ShowFields", "")
        ' After an error the remaining visibility changes are skipped, and buttons already changed
        ' keep their new state.
        Exit Sub
    End Sub

    ''' <summary>
    ''' blnFlag alone controls Withdraw, Unlink and Open, while blnMultipleItems can also show the
    ''' static-fields and report buttons. Example: blnFlag False with blnMultipleItems True shows
    ''' "Group Tagging..." and "Publish Selected" and hides the rest. The report captions are always
    ''' set to "Publish Selected", replacing any per-item caption from ShowFields. When
    ''' blnAppointmentFolderType is False only ET buttons change, and otherwise only the EC/ECC/ECT
    ''' buttons change.
    ''' </summary>
    Private Sub ShowAllControls(ByVal blnFlag As Boolean, ByVal blnAppointmentFolderType As Boolean, Optional ByVal blnMultipleItems As Boolean = False)
        'blnMultipleItems applies to case if user selects multiple items
        'The goal is to just show the static fields/report and withdrawal buttons.
        'This is because user cannot block/tag/show people/projects info for multiple items.
10:         On Error GoTo Error_Handler

20:         If blnAppointmentFolderType = False Then
30:             cmdStaticFieldsET.Visible = blnFlag Or blnMultipleItems

40:             cmdReportET.Visible = blnFlag Or blnMultipleItems
50:             cmdReportET.Caption = "Publish Selected"

60:             cmdWithdrawReportET.Visible = blnFlag

70:             cmdUntagET.Visible = blnFlag
80:             cmdOpenET.Visible = blnFlag
90:             If blnMultipleItems Then
100:                cmdStaticFieldsET.Caption = "Group Tagging..."
110:            Else

120:                cmdStaticFieldsET.Caption = "Fields..."
130:            End If

140:        Else
150:            cmdStaticFieldsEC.Visible = blnFlag Or blnMultipleItems
160:            cmdStaticFieldsEC.Size = ADXRibbonXControlSize.Large

170:            cmdReportEC.Visible = blnFlag Or blnMultipleItems

180:            cmdReportEC.Caption = "Publish Selected"

190:            cmdWithdrawReportEC.Visible = blnFlag


200:            cmdUntagECT.Visible = blnFlag
210:            cmdUntagECC.Visible = blnFlag
220:            cmdUntagEC.Visible = blnFlag

230:            cmdOpenEC.Visible = blnFlag
240:            cmdOpenECC.Visible = blnFlag
250:            cmdOpenECT.Visible = blnFlag

260:            cmdStaticFieldsECC.Visible = blnFlag Or blnMultipleItems
270:            cmdReportECC.Visible = blnFlag Or blnMultipleItems

280:            cmdReportECC.Caption = "Publish Selected"

290:            cmdWithdrawReportECC.Visible = blnFlag

300:            cmdStaticFieldsECT.Visible = blnFlag Or blnMultipleItems
310:            cmdStaticFieldsECT.Size = ADXRibbonXControlSize.Large
320:            cmdReportECT.Visible = blnFlag Or blnMultipleItems

330:            cmdReportECT.Caption = "Publish Selected"

340:            cmdWithdrawReportECT.Visible = blnFlag

350:            If blnMultipleItems Then
360:                cmdStaticFieldsECC.Caption = "Group Tagging..."
370:                cmdStaticFieldsECT.Caption = "Group Tagging..."
380:                cmdStaticFieldsEC.Caption = "Group Tagging..."
390:            Else
400:                cmdStaticFieldsECC.Caption = "Fields..."
410:                cmdStaticFieldsECT.Caption = "Fields..."
420:                cmdStaticFieldsEC.Caption = "Fields..."
430:            End If
440:        End If

450:        Exit Sub
' Same error path as ShowFields, tagged "Addin.ShowAllControls".
Error_Handler:
460:        Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Addin.ShowAllControls", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Every explorer withdraw handler passes True as the first argument of WithdrawReportFromDB,
    ''' and the inspector withdraw handlers pass False.
    ''' </summary>
    Private Sub cmdWithdrawReportEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportEC.OnClick
        mActions.WithdrawReportFromDB(True, False, Nothing)
    End Sub

    ''' <summary>
    ''' Each explorer static-fields button (EC, ECC, ECT, ET) goes through showAllfields, so the
    ''' license check and refresh stay in one place.
    ''' </summary>
    Private Sub cmdStaticFieldsEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsEC.OnClick
        showAllfields()
    End Sub

    ''' <summary>
    ''' Opens the static-fields editor only after the license check passes, and passes True where
    ''' the inspector handlers pass False. It then calls subSelectionChange(True), the same refresh
    ''' the inspector handlers make. If the license check fails, nothing is shown and no refresh
    ''' occurs.
    ''' </summary>
    Private Sub showAllfields()
        'this is when static fields button is clicked
10:         On Error GoTo Error_Handler

30:         If mLicense.subGetLicense(True) = False Then Exit Sub

50:         mActions.ShowStaticFields(True)

60:         Call subSelectionChange(True)

70:         Exit Sub
' An error in the license check, the editor or the refresh lands here, tagged
' "Addin.showAllfields".
Error_Handler:
80:         Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Addin.showAllfields", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Identical to the other explorer withdraw handlers, for the task button set.
    ''' </summary>
    Private Sub cmdWithdrawReportET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportET.OnClick
        mActions.WithdrawReportFromDB(True, False, Nothing)
    End Sub

    ''' <summary>
    ''' Identical call for the ECC withdraw button.
    ''' </summary>
    Private Sub cmdWithdrawReportECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportECC.OnClick
        mActions.WithdrawReportFromDB(True, False, Nothing)
    End Sub

    ''' <summary>
    ''' Identical call for the ECT withdraw button.
    ''' </summary>
    Private Sub cmdWithdrawReportECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportECT.OnClick
        mActions.WithdrawReportFromDB(True, False, Nothing)
    End Sub

    ''' <summary>
    ''' The task explorer static-fields button shares showAllfields with the calendar buttons.
    ''' </summary>
    Private Sub cmdStaticFieldsET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsET.OnClick
        showAllfields()
    End Sub

    Private Sub cmdStaticFieldsECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsECC.OnClick
        showAllfields()
    End Sub

    Private Sub cmdStaticFieldsECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsECT.OnClick
        showAllfields()
    End Sub

    ''' <summary>
    ''' Sets images despite its name. When OutlookVersion is 12 or lower, the inspector report and
    ''' withdraw buttons use index 0 and index 1 of the il image list. On later versions they use
    ''' built-in ImageMso names. Only one static-fields image is set per call, on IC when
    ''' blnAppointment is True and on IT otherwise. Example: version 14 with blnAppointment True
    ''' sets cmdStaticFieldsIC.ImageMso to "GroupVirtualListActions".
    ''' </summary>
    Private Sub subLoadInspectorCaptions(ByVal blnAppointment As Boolean)
10:         On Error GoTo Error_Handler

20:         ' Set Images
30:         Dim strImageNameTimeReport As String
40:         Dim strImageNameTimeWithdraw As String
50:         Dim strImageNameTimeUntagdraw As String


60:         If OutlookVersion <= 12 Then
70:             strImageNameTimeReport = "Report"
80:             strImageNameTimeWithdraw = "Withdraw"
90:             strImageNameTimeUntagdraw = "ViewsFormView"

100:            'Reporting
110:            cmdReportIC.ImageList = il
120:            cmdWithdrawReportIC.ImageList = il
130:            cmdReportIC.Image = 0
140:            cmdWithdrawReportIC.Image = 1

150:            cmdReportIT.ImageList = il
160:            cmdWithdrawReportIT.ImageList = il
170:            cmdReportIT.Image = 0
180:            cmdWithdrawReportIT.Image = 1
190:        Else
200:
210:            strImageNameTimeReport = "GanttDataImport"
220:            strImageNameTimeWithdraw = "GanttDataExport"
230:            strImageNameTimeUntagdraw = "GroupVirtualListActions"


240:            cmdReportIC.ImageMso = strImageNameTimeReport
250:            cmdWithdrawReportIC.ImageMso = strImageNameTimeWithdraw

260:            cmdReportIT.ImageMso = strImageNameTimeReport
270:            cmdWithdrawReportIT.ImageMso = strImageNameTimeWithdraw
280:        End If

290:        If blnAppointment = True Then
300:            cmdStaticFieldsIC.ImageMso = strImageNameTimeUntagdraw
310:
320:        Else
330:            cmdStaticFieldsIT.ImageMso = strImageNameTimeUntagdraw
340:
350:        End If

360:        Exit Sub
' Errors here leave some images unset and are reported as "AddinModule.subLoadInspectorCaptions".
Error_Handler:
370:        Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "AddinModule.subLoadInspectorCaptions", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Acts only when OutlookVersion is 11 or lower, and does nothing on later versions. For a
    ''' supported item it reruns ShowFieldsInspector each time an inspector is activated.
    ''' </summary>
    Private Sub adxOutlookEvents_InspectorActivate(sender As Object, inspector As Object, folderName As String) Handles adxOutlookEvents.InspectorActivate
10:         On Error GoTo Error_Handler

20:         If OutlookVersion <= 11 Then

30:             Dim strMsgClass As String
            ' Late-bound Object, so MessageClass can be read from any Outlook item type.
            Dim ouiItem As Object

40:             On Error Resume Next
50:             ouiItem = inspector.CurrentItem

60:             Err.Clear()

80:             If Not ouiItem Is Nothing Then
                'checks whether message itsm
                On Error Resume Next
90:                 strMsgClass = UCase(ouiItem.MessageClass)

                ' Clearing the error leaves strMsgClass unset when MessageClass cannot be read,
                ' and InStr then finds no match, so the item is treated as unsupported.
                Err.Clear()

                ' Restores normal error handling before ShowFieldsInspector, so its failures reach
                ' the handler instead of being silently skipped.
                On Error GoTo Error_Handler
100:                If IsSupportedTimeSheetItems((strMsgClass)) = True Then
110:                    ShowFieldsInspector(ouiItem)
120:                End If
130:            End If
140:            ouiItem = Nothing
150:        End If
160:        Exit Sub
' Reached only from the steps outside the Resume Next sections.
Error_Handler:
170:        Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "AddinModule.adxOutlookEvents_InspectorActivate", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' For a supported item, and only when intUseDedicatedRibbonTabInspector is 0, it places the
    ''' add-in group on Outlook's own tab. Task classes use "TabTask", and everything else accepted,
    ''' including the OLE class string, uses "TabAppointment". With InspectorRibbonPlacement 0 the
    ''' group is inserted before "GroupActions", otherwise with an empty InsertBeforeIdMso.
    ''' ShowFieldsInspector then runs in both placement modes. CurrentItem is read without Resume
    ''' Next, so a failure there goes to the handler.
    ''' </summary>
    Private Sub adxOutlookEvents_NewInspector(sender As Object, inspector As Object, folderName As String) Handles adxOutlookEvents.NewInspector
10:         On Error GoTo Error_Handler
20:         Dim ouiItem As Object
        ' Left unset if MessageClass cannot be read, which IsSupportedTimeSheetItems then rejects.
        Dim strMsgClass As String

30:         ouiItem = inspector.CurrentItem

40:         If Not ouiItem Is Nothing Then
            'checks whether message itsm
50:             On Error Resume Next
60:             strMsgClass = UCase(ouiItem.MessageClass)

70:             Err.Clear()

80:             On Error GoTo Error_Handler

90:             If IsSupportedTimeSheetItems((strMsgClass)) = True Then
100:                If intUseDedicatedRibbonTabInspector = 0 Then
110:                    If InStr(strMsgClass, "IPM.TASK") > 0 Then
120:                        objPTSInspectorTaskRibbonTab.IdMso = "TabTask"

130:                        If InspectorRibbonPlacement = 0 Then
140:                            objTTSInspectorTaskRibbonTabGroup.InsertBeforeIdMso = "GroupActions"
150:                        Else
160:                            objTTSInspectorTaskRibbonTabGroup.InsertBeforeIdMso = ""
170:                        End If

180:                        subLoadInspectorCaptions(False)

                        ' Records the task form layout after the images are set. Only this task
                        ' branch then calls SetSupportToolbarVisibilityInspectorTask.
                        SelectedLayOutIDInspectorTask = TaskForm.InspectorLayout

190:                        ' Load the proper toolbar on to the Inspector window
300:                        SetSupportToolbarVisibilityInspectorTask()

210:                    Else

220:                        objPTSInspectorCalRibbonTab.IdMso = "TabAppointment"

230:                        If InspectorRibbonPlacement = 0 Then
240:                            objTTSInspectorCalRibbonTabGroup.InsertBeforeIdMso = "GroupActions"
250:                        Else
260:                            objTTSInspectorCalRibbonTabGroup.InsertBeforeIdMso = ""
270:                        End If

280:                        subLoadInspectorCaptions(True)

                        ' The appointment branch records its layout and makes no visibility call.
                        SelectedLayOutIDInspectorAppointment = AppointmentForm.InspectorLayout
310:                    End If
320:                End If

330:                ShowFieldsInspector(ouiItem)
340:            End If
350:        End If
360:        Exit Sub
Error_Handler:
370:        Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Addin.NewInspector", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' boolFlag is always True, so the routine only ever shows. When
    ''' intUseDedicatedRibbonTabExplorer is 0 it shows the group, otherwise the dedicated tab. It
    ''' then invalidates both the group and the tab so the ribbon queries their state again.
    ''' </summary>
    Private Sub SetSupportToolbarVisibilityInspectorTask()
10:         On Error GoTo Error_Handler

20:         Dim boolFlag As Boolean
30:
40:
50:
60:         boolFlag = True
70:
80:         If intUseDedicatedRibbonTabExplorer = 0 Then
90:             objTTSInspectorTaskRibbonTabGroup.Visible = boolFlag

170:        Else
180:            objPTSInspectorTaskRibbonTab.Visible = boolFlag

210:        End If

220:        objTTSInspectorTaskRibbonTabGroup.Invalidate()

250:        objPTSInspectorTaskRibbonTab.Invalidate()

280:        Exit Sub
' Tagged "AddinModule.SetSupportToolbarVisibilityInspectorTask" for the global handler.
Error_Handler:
290:        Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "AddinModule.SetSupportToolbarVisibilityInspectorTask", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Reruns ShowFieldsInspector for the inspector's current item without the message-class check
    ''' the inspector events apply. A Nothing item is skipped.
    ''' </summary>
    Private Sub RefreshInspectorToolbar(ByVal inspector As Object)
        '******************************************************************************************************************************
        'Purpose:   refresh the toolbar when the user presses the E menu buton or an activeInspectorcombo box
        '******************************************************************************************************************************
10:         On Error GoTo Error_Handler

        ' Late-bound so CurrentItem of any item type can be held.
        Dim ouiItem As Object

20:         ouiItem = inspector.CurrentItem
30:         If Not ouiItem Is Nothing Then
40:             ShowFieldsInspector(ouiItem)
50:         End If

60:         Exit Sub
' Reached if the inspector has no readable CurrentItem or ShowFieldsInspector fails.
Error_Handler:
70:         Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Addin.RefreshInspectorToolbar", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Uses substring matching, so callers upper-case the class with UCase first. Any class
    ''' containing "IPM.TASK", "IPM.APPOINTMENT" or the fixed OLE class string is accepted. Example:
    ''' "IPM.TASKREQUEST" contains "IPM.TASK" and returns True.
    ''' </summary>
    Public Function IsSupportedTimeSheetItems(ByVal strMsgClass As String) As Boolean
10:         On Error GoTo Error_Handler

        ' Starts False, so an empty or unset class returns False.
        Dim blnFound As Boolean

20:         blnFound = False

30:         On Error Resume Next
40:         If InStr(strMsgClass, "IPM.TASK") > 0 Or InStr(strMsgClass, "IPM.APPOINTMENT") > 0 Or InStr(strMsgClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
50:             blnFound = True

60:         End If

70:         Err.Clear()

80:         IsSupportedTimeSheetItems = blnFound
90:         Exit Function
' The return value is still unassigned on this path, so the function returns False.
Error_Handler:
100:        Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Main.IsSupportedTimeSheetItems", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Inspector report buttons call ReportItemsToDB(False, Nothing) with no license check, unlike
    ''' the static-fields buttons.
    ''' </summary>
    Private Sub cmdReportIC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportIC.OnClick
        mActions.ReportItemsToDB(False, Nothing)
    End Sub

    Private Sub cmdReportIT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportIT.OnClick
        mActions.ReportItemsToDB(False, Nothing)
    End Sub

    ''' <summary>
    ''' Inspector withdraw buttons pass False as the first argument, unlike the explorer handlers,
    ''' which pass True.
    ''' </summary>
    Private Sub cmdWithdrawReportIC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportIC.OnClick
        mActions.WithdrawReportFromDB(False, False, Nothing)
    End Sub

    Private Sub cmdWithdrawReportIT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportIT.OnClick
        mActions.WithdrawReportFromDB(False, False, Nothing)
    End Sub

    ''' <summary>
    ''' Checks the license, opens the static-fields editor with False, then refreshes the active
    ''' inspector's buttons before calling subSelectionChange(True). This order makes the inspector
    ''' show any ReportedID change before the selection refresh.
    ''' </summary>
    Private Sub cmdStaticFieldsIC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsIC.OnClick
        On Error GoTo Error_Handler

        ' This check has no line label before it, so an error here reports Erl 0.
        If mLicense.subGetLicense(True) = False Then Exit Sub

10:         mActions.ShowStaticFields(False)
20:         RefreshInspectorToolbar(mOutlookCode.oua.ActiveInspector)

30:         Call subSelectionChange(True)


50:         Exit Sub
Error_Handler:
60:         Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Toolbar.cmdStaticFieldsIC_OnClick", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Task-inspector twin of cmdStaticFieldsIC_OnClick, with the same license gate and refresh
    ''' order.
    ''' </summary>
    Private Sub cmdStaticFieldsIT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsIT.OnClick
        On Error GoTo Error_Handler


        ' No labelled line precedes this check either, so its errors report Erl 0.
        If mLicense.subGetLicense(True) = False Then Exit Sub

10:         mActions.ShowStaticFields(False)
20:         RefreshInspectorToolbar(mOutlookCode.oua.ActiveInspector)
30:         Call subSelectionChange(True)

50:         Exit Sub
Error_Handler:
60:         Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Toolbar.cmdStaticFieldsIT_OnClick", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Re-evaluates the buttons against the item in that inspector each time the calendar tab's
    ''' Visible property changes, and ignores other property types. There is no message-class check
    ''' here. If the context has no currentitem, the error handler reports it.
    ''' </summary>
    Private Sub objTTSInspectorCalRibbonTab_PropertyChanging(sender As Object, e As ADXRibbonPropertyChangingEventArgs) Handles objPTSInspectorCalRibbonTab.PropertyChanging
10:         On Error GoTo Error_Handler

20:         If e.PropertyType = ADXRibbonControlPropertyType.Visible Then
30:             ShowFieldsInspector(e.Context.currentitem)
40:         End If
50:         Exit Sub
Error_Handler:
60:         Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Toolbar.objTTSInspectorCalRibbonTab_PropertyChanging", "")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same rule for the task inspector tab, whose Visible change triggers ShowFieldsInspector on
    ''' its current item.
    ''' </summary>
    Private Sub objTTSInspectorTaskRibbonTab_PropertyChanging(sender As Object, e As ADXRibbonPropertyChangingEventArgs) Handles objPTSInspectorTaskRibbonTab.PropertyChanging
10:         On Error GoTo Error_Handler

20:         If e.PropertyType = ADXRibbonControlPropertyType.Visible Then
30:             ShowFieldsInspector(e.Context.currentitem)
40:         End If
50:         Exit Sub
' Tagged with the handler's own name so errors can be told apart from those of the calendar tab
' handler.
Error_Handler:
60:         Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Toolbar.objTTSInspectorTaskRibbonTab_PropertyChanging", "")
        Exit Sub
    End Sub

End Class
