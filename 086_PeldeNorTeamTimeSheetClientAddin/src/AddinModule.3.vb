' Drives the Outlook ribbon buttons used to publish time-sheet items. It tells tasks from
' appointments by message class, reads each item's ReportedID field through mRedemption, and sets
' the Publish/Update, Withdraw and Unlink captions and visibility using the flags in
' objMySettings. Inspector events place the inspector group, load its icons and then call
' ShowFieldsInspector. That method ends by invalidating the matching ribbon tab so the new state
' is redrawn. Button handlers pass the real work to mActions, subSelectionChange and
' subLoadSection. All of these share the module's ribbon control fields, objMySettings and
' intOutlookVersion.
Imports System.Windows.Forms
Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook

Imports PeldeNor.TeamTimeSheetCommon
Imports PeldeNor.TeamTimeSheetClientAddin.mMain
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommon.mRedemption
Imports PeldeNor.TeamTimeSheetCommon.modGlobal

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Private Methods - User Interface"

    ''' <summary>
    ''' First tries to set the combo text directly. Only if that raises an error does it scan the
    ''' items for the first one whose trimmed text equals the trimmed value, and select it by index.
    ''' For example, " Alpha " against items Beta, Alpha selects ListIndex 1. With no match the
    ''' combo is left as it was. Errors inside the scan are ignored because Resume Next stays
    ''' active.
    ''' </summary>
    Public Sub setValueToComboxField(cmbCombo As AddinExpress.MSO.ADXCommandBarComboBox, strValue As String)
20:     On Error Resume Next
30:     cmbCombo.Text = strValue
40:     If Err.Number <> 0 Then
50:         Err.Clear()
60:         For c = 0 To cmbCombo.Items.Count - 1
70:             If Trim(cmbCombo.Items(c)) = Trim(strValue) Then
80:                 cmbCombo.ListIndex = c
90:                 Exit For
100:            End If
110:        Next c
120:    End If

130:    Exit Sub

140:    Call subGlobalErrorHandler(Err, Erl(), "Addin.setValueToComboxField", "")
    End Sub

    ''' <summary>
    ''' Sets up the inspector buttons (the IC set for appointments, the IT set for tasks) for one
    ''' item. It first resets them to the unpublished state (Publish shown, Withdraw and Unlink
    ''' hidden), then switches them to the published state if the item carries a ReportedID. The
    ''' order matters: the reset must come first so a published item opened earlier cannot leave
    ''' stale captions behind.
    ''' </summary>
    Private Sub ShowFieldsInspector(ByVal ouiItem As Object)
        ' Becomes True only when ReportedID is non-empty. Withdraw and Unlink are shown only when
        ' this is True and withdrawal is allowed.
        Dim blnIsReportedData As Boolean

10:     On Error GoTo ErrorHandler

        ' The settings object is read further down to decide whether update and withdrawal are
        ' allowed, so the method returns early and leaves the buttons as they are until settings
        ' exist.
        If objMySettings Is Nothing Then Exit Sub

20:     Dim strReportedID As String
30:     Dim strMessageClass As String = ""
40:     Dim blnIsTask As Boolean = False

50:     On Error Resume Next
60:     strMessageClass = UCase(ouiItem.messageclass)
70:     Err.Clear()

80:     If strMessageClass = "" Then
90:         If TypeOf ouiItem Is Outlook.AppointmentItem Then
100:            blnIsTask = False
110:        ElseIf TypeOf ouiItem Is Outlook.TaskItem Then
120:            blnIsTask = True
130:        End If
140:    Else
150:        If InStr(strMessageClass, "IPM.TASK") > 0 Then
160:            blnIsTask = True
170:        Else
180:            blnIsTask = False
190:        End If
200:    End If

210:    On Error GoTo ErrorHandler

220:    cmdReportIC.Visible = True
240:    cmdReportIT.Visible = True

300:    If blnIsTask = False Then 'appointment
310:        cmdReportIC.Caption = "Publish"
320:        cmdWithdrawReportIC.Visible = False
340:        cmdUntagIC.Visible = False
350:    Else
360:        cmdReportIT.Caption = "Publish"
370:        cmdWithdrawReportIT.Visible = False
390:        cmdUntagIT.Visible = False
400:    End If


410:    blnIsReportedData = False


430:    strReportedID = mRedemption.GetFieldValueFromItem(ouiItem, "ReportedID", VariantType.String, False)


440:    If strReportedID <> "" Then
450:        blnIsReportedData = True

470:        If blnIsTask = False Then 'appointment
480:            cmdReportIC.Caption = "Update #" & strReportedID
490:        Else
500:            cmdReportIT.Caption = "Update #" & strReportedID
510:        End If

520:        If objMySettings.AllowUpdateToReportedData = 0 Then
530:            If blnIsTask = False Then  'appointment
540:                cmdReportIC.Visible = False
550:            Else
560:                cmdReportIT.Visible = False
570:            End If
590:        End If
600:    End If


1060:   If blnIsReportedData And objMySettings.AllowWithdrawalOfReportedData Then
1130:       If blnIsTask = False Then 'appointment
1140:           cmdWithdrawReportIC.Caption = "Withdraw #" & strReportedID
1150:           cmdWithdrawReportIC.Visible = True

1180:           cmdUntagIC.Caption = "Unlink #" & strReportedID
1190:           cmdUntagIC.Visible = True
1200:       Else
1210:           cmdWithdrawReportIT.Caption = "Withdraw #" & strReportedID
1220:           cmdWithdrawReportIT.Visible = True

1250:           cmdUntagIT.Caption = "Unlink #" & strReportedID
1260:           cmdUntagIT.Visible = True
1270:       End If
1280:   End If

1290:   If blnIsTask = False Then 'appointment
1300:       objTTOInspectorCalRibbonTab.Invalidate()
1310:   Else
1320:       objTTOInspectorTaskRibbonTab.Invalidate()
1330:   End If

1340:   Exit Sub

' Reports the failure with Erl(), which gives the numeric label of the last labelled line reached
' (for example 430 if the field read failed).
ErrorHandler:
1350:   Call subGlobalErrorHandler(Err, Erl(), "Addin.ShowFieldsInspector", "")
    End Sub

    ''' <summary>
    ''' Sets up the EC, ECC and ECT buttons for appointments or the ET buttons for tasks, using the
    ''' same reset-then-apply rules as ShowFieldsInspector. Message classes are upper-cased, so
    ''' "IPM.Task.Custom" counts as a task and "IPM.Appointment" as an appointment. If MessageClass
    ''' cannot be read, the item's COM type decides, and an item of neither type falls through as an
    ''' appointment. Unlike ShowFieldsInspector, this method does not invalidate a ribbon tab.
    ''' </summary>
    Private Sub ShowFields(ByVal ouiItem As Object)
        ' Same role as in ShowFieldsInspector. It gates the Withdraw and Unlink buttons through
        ' the nested check on AllowWithdrawalOfReportedData.
        Dim blnIsReportedData As Boolean

10:     On Error GoTo ErrorHandler

20:     Dim strReportedID As String
30:     Dim strMessageClass As String = ""

40:     Dim blnIsTask As Boolean = False

60:     On Error Resume Next
70:     strMessageClass = UCase(ouiItem.MessageClass)
80:     Err.Clear()

90:     On Error GoTo ErrorHandler

100:    If strMessageClass = "" Then
110:        If TypeOf ouiItem Is Outlook.AppointmentItem Then
120:            blnIsTask = False
130:        ElseIf TypeOf ouiItem Is Outlook.TaskItem Then
140:            blnIsTask = True
150:        End If
160:    Else
170:        If InStr(strMessageClass, "IPM.TASK") > 0 Then
180:            blnIsTask = True
190:        Else
200:            blnIsTask = False
210:        End If
220:    End If


230:    On Error GoTo ErrorHandler


280:    cmdReportEC.Visible = True
290:    cmdReportECC.Visible = True
300:    cmdReportECT.Visible = True
310:    cmdReportET.Visible = True

370:    If blnIsTask = False Then 'appointment
380:        cmdReportEC.Caption = "Publish"
390:        cmdReportECC.Caption = "Publish"
400:        cmdReportECT.Caption = "Publish"

410:        cmdWithdrawReportEC.Visible = False
420:        cmdWithdrawReportECC.Visible = False
430:        cmdWithdrawReportECT.Visible = False

440:        cmdUntagECT.Visible = False
450:        cmdUntagECC.Visible = False
460:        cmdUntagEC.Visible = False
500:    Else
520:        cmdUntagET.Visible = False
530:        cmdReportET.Caption = "Publish"
540:        cmdWithdrawReportET.Visible = False

550:    End If

590:    blnIsReportedData = False


600:    Dim strReportedTimeID As String = ""

610:    strReportedID = Trim(mRedemption.GetFieldValueFromItem(ouiItem, "ReportedID", VariantType.String, False))

620:    If strReportedID <> "" Then
630:        blnIsReportedData = True

650:        If blnIsTask = False Then 'appointment
660:            cmdReportEC.Caption = "Update #" & strReportedID
670:            cmdReportECC.Caption = "Update #" & strReportedID
680:            cmdReportECT.Caption = "Update #" & strReportedID
690:        Else
700:            cmdReportET.Caption = "Update #" & strReportedID
710:        End If

720:        If objMySettings.AllowUpdateToReportedData = 0 Then
740:            If blnIsTask = False Then  'appointment
750:                cmdReportEC.Visible = False
760:                cmdReportECC.Visible = False
770:                cmdReportECT.Visible = False
780:            Else
790:                cmdReportET.Visible = False
800:            End If
810:        End If
820:    End If

1560:   If blnIsReportedData Then
1570:       If objMySettings.AllowWithdrawalOfReportedData Then
1640:           If blnIsTask = False Then ' appointment
1650:               cmdWithdrawReportEC.Caption = "Withdraw #" & strReportedID
1660:               cmdWithdrawReportEC.Visible = True

1670:               cmdWithdrawReportECC.Caption = "Withdraw #" & strReportedID
1680:               cmdWithdrawReportECC.Visible = True

1690:               cmdWithdrawReportECT.Caption = "Withdraw #" & strReportedID
1700:               cmdWithdrawReportECT.Visible = True

1710:               cmdUntagEC.Caption = "Unlink #" & strReportedID
1720:               cmdUntagEC.Visible = True

1730:               cmdUntagECC.Caption = "Unlink #" & strReportedID
1740:               cmdUntagECC.Visible = True

1750:               cmdUntagECT.Caption = "Unlink #" & strReportedID
1760:               cmdUntagECT.Visible = True
1830:           Else
1840:               cmdWithdrawReportET.Caption = "Withdraw #" & strReportedID
1850:               cmdWithdrawReportET.Visible = True

1860:               cmdUntagET.Caption = "Unlink #" & strReportedID
1870:               cmdUntagET.Visible = True

1900:           End If

1910:       End If
1920:   End If

1930:   Exit Sub

' Errors reach here only after line label 90, because the MessageClass read runs under Resume
' Next.
ErrorHandler:
1940:   Call subGlobalErrorHandler(Err, Erl(), "Addin.ShowFields", "")
    End Sub

    Private Sub ShowMultipleItemsMode()

10:     On Error GoTo ErrorHandler

20:     Exit Sub

ErrorHandler:

30:     Call subGlobalErrorHandler(Err, Erl(), "Addin.ShowMultipleItemsMode", "")

    End Sub
    ''' <summary>
    ''' Toggles the Fields, Publish, Withdraw and Unlink buttons for a task folder (ET) or an
    ''' appointment folder (EC, ECC, ECT). Fields and Publish show when blnFlag or blnMultipleItems
    ''' is set, but Withdraw and Unlink follow blnFlag alone. For example, blnFlag False with
    ''' blnMultipleItems True shows "Group Tagging..." and "Publish Selected" and hides Withdraw and
    ''' Unlink. Publish is always captioned "Publish Selected" here; ShowFields later changes it to
    ''' "Publish" or "Update #n" per item.
    ''' </summary>
    Private Sub ShowAllControls(ByVal blnFlag As Boolean, ByVal blnAppointmentFolderType As Boolean, Optional blnMultipleItems As Boolean = False)

10:     On Error GoTo ErrorHandler



20:     If Not blnAppointmentFolderType Then
30:         cmdStaticFieldsET.Visible = blnFlag Or blnMultipleItems
40:         cmdReportET.Visible = blnFlag Or blnMultipleItems
50:         cmdReportET.Caption = "Publish Selected"
60:         cmdWithdrawReportET.Visible = blnFlag
70:         cmdUntagET.Visible = blnFlag



90:         If blnMultipleItems Then
100:            cmdStaticFieldsET.Caption = "Group Tagging..."
110:        Else
120:            cmdStaticFieldsET.Caption = "Fields..."
130:        End If
140:    Else
            ' In the appointment branch, each failing control assignment is skipped and the rest
            ' still run. As a result, errors in this branch never reach ErrorHandler.
            On Error Resume Next
150:        cmdStaticFieldsEC.Visible = blnFlag Or blnMultipleItems
160:        cmdStaticFieldsEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
170:        cmdReportEC.Visible = blnFlag Or blnMultipleItems
180:        cmdReportEC.Caption = "Publish Selected"
190:        cmdWithdrawReportEC.Visible = blnFlag
200:        cmdUntagECT.Visible = blnFlag
210:        cmdUntagECC.Visible = blnFlag
220:        cmdUntagEC.Visible = blnFlag


260:        cmdStaticFieldsECC.Visible = blnFlag Or blnMultipleItems
270:        cmdReportECC.Visible = blnFlag Or blnMultipleItems
280:        cmdReportECC.Caption = "Publish Selected"
290:        cmdWithdrawReportECC.Visible = blnFlag

300:        cmdStaticFieldsECT.Visible = blnFlag Or blnMultipleItems
310:        cmdStaticFieldsECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
320:        cmdReportECT.Visible = blnFlag Or blnMultipleItems
330:        cmdReportECT.Caption = "Publish Selected"
340:        cmdWithdrawReportECT.Visible = blnFlag
350:        If blnMultipleItems Then
360:            cmdStaticFieldsECC.Caption = "Group Tagging..."
370:            cmdStaticFieldsECT.Caption = "Group Tagging..."
380:            cmdStaticFieldsEC.Caption = "Group Tagging..."
390:        Else
400:            cmdStaticFieldsECC.Caption = "Fields..."
410:            cmdStaticFieldsECT.Caption = "Fields..."
420:            cmdStaticFieldsEC.Caption = "Fields..."
430:        End If

440:    End If

450:    Exit Sub

ErrorHandler:

460:    Call subGlobalErrorHandler(Err, Erl(), "Addin.ShowAllControls", "")

    End Sub

    ''' <summary>
    ''' EC, ET, ECC and ECT each have a withdraw handler, and all four make the identical call
    ''' below. A change to WithdrawReportFromDB therefore affects every one of those buttons. These
    ''' handlers have no local error handling.
    ''' </summary>
    Private Sub cmdWithdrawReportEC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdWithdrawReportEC.OnClick

        mActions.WithdrawReportFromDB(True, False, Nothing)

    End Sub

    ''' <summary>
    ''' Opens the static fields through mActions, then calls subSelectionChange(True) once
    ''' ShowStaticFields has returned. This way the selection-driven button refresh sees whatever
    ''' the fields call changed.
    ''' </summary>
    Private Sub cmdStaticFieldsEC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdStaticFieldsEC.OnClick
10:     On Error GoTo ErrorHandler

20:     mActions.ShowStaticFields(True)
30:     subSelectionChange(True)

40:     Exit Sub

ErrorHandler:

50:     Call subGlobalErrorHandler(Err, Erl(), "Addin.ShowAllControls", "")

    End Sub
    ''' <summary>
    ''' Applies one field name/value pair to the active explorer's selection through
    ''' mActions.TagProjectToItem. A single item is fetched with Item(1), because the COM collection
    ''' is 1-based. Several items are walked with For Each, and an empty or missing selection tags
    ''' nothing. Resume Next is switched on at label 50 and never switched off, so a failing item is
    ''' skipped and the function still returns True.
    ''' </summary>
    Public Function TagSelectedOutlookItems(strFieldName As String, strFieldValue As String) As Boolean
10:     Dim objOutlookItem As Object = Nothing
20:     Dim objOutlookSelection As Outlook.Selection = Nothing
30:     Dim objOutlookView As Outlook.Explorer = Nothing

40:     On Error GoTo ErrorHandler

50:     On Error Resume Next
60:     objOutlookView = oua.ActiveExplorer
70:     objOutlookSelection = objOutlookView.Selection

80:     Err.Clear()
90:     If Not objOutlookSelection Is Nothing Then
100:        If objOutlookSelection.Count = 1 Then
110:            On Error Resume Next
120:            objOutlookItem = objOutlookSelection.Item(1)
130:            If Not objOutlookItem Is Nothing Then
140:                mActions.TagProjectToItem(objOutlookItem, strFieldName, strFieldValue, True)
150:            End If
160:        ElseIf objOutlookSelection.Count > 1 Then


170:            For Each objOutlookItem In objOutlookSelection
180:                mActions.TagProjectToItem(objOutlookItem, strFieldName, strFieldValue, True)
190:            Next
200:        End If
210:    End If

220:    Err.Clear()

230:    objOutlookItem = Nothing

250:    objOutlookSelection = Nothing

260:    If intOutlookVersion > 14 Then ReleaseCOMObject(objOutlookView)
270:    objOutlookView = Nothing
280:    Return True

290:    Exit Function

' Passes the failure and its Erl() line label to the shared error handler.
ErrorHandler:

300:    Call subGlobalErrorHandler(Err, Erl(), "Actions.GetCurrentSelectedItem", "")
    End Function
    Private Sub cmdWithdrawReportET_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdWithdrawReportET.OnClick

        mActions.WithdrawReportFromDB(True, False, Nothing)

    End Sub

    Private Sub cmdWithdrawReportECC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdWithdrawReportECC.OnClick

        mActions.WithdrawReportFromDB(True, False, Nothing)

    End Sub

    Private Sub cmdWithdrawReportECT_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdWithdrawReportECT.OnClick

        mActions.WithdrawReportFromDB(True, False, Nothing)

    End Sub

    ''' <summary>
    ''' Same sequence as the EC fields handler (show fields, then refresh the selection) for the ET
    ''' button. There is no On Error here, so an exception goes back to the event's caller.
    ''' </summary>
    Private Sub cmdStaticFieldsET_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdStaticFieldsET.OnClick
        mActions.ShowStaticFields(True)
        subSelectionChange(True)
    End Sub


    ''' <summary>
    ''' ECC variant of the fields button, following the same show-then-refresh order as the EC and
    ''' ET handlers.
    ''' </summary>
    Private Sub cmdStaticFieldsECC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdStaticFieldsECC.OnClick
        mActions.ShowStaticFields(True)
        subSelectionChange(True)
    End Sub

    ''' <summary>
    ''' ECT variant of the fields button. It has no local error handling, like the ET and ECC
    ''' handlers.
    ''' </summary>
    Private Sub cmdStaticFieldsECT_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdStaticFieldsECT.OnClick
        mActions.ShowStaticFields(True)
        subSelectionChange(True)
    End Sub

    ''' <summary>
    ''' ET, ECC and ECT each have a sync handler, and all three open the same admin section, so they
    ''' behave identically.
    ''' </summary>
    Private Sub cmdSyncProjectSettingsET_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdSyncProjectSettingsET.OnClick

        subLoadSection(eAdminSections.SYNCPROJECTSETTINGS)

    End Sub

    Private Sub cmdSyncProjectSettingsECC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdSyncProjectSettingsECC.OnClick

        subLoadSection(eAdminSections.SYNCPROJECTSETTINGS)

    End Sub

    Private Sub cmdSyncProjectSettingsECT_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdSyncProjectSettingsECT.OnClick

        subLoadSection(eAdminSections.SYNCPROJECTSETTINGS)

    End Sub
    ''' <summary>
    ''' Assigns icons rather than captions to the IC and IT buttons. On Outlook version 12 or lower,
    ''' Report and Withdraw take images 0 and 1 from the il image list. Later versions use built-in
    ''' Office ImageMso names instead. The static-fields icon is set only on the button for the item
    ''' kind given by blnAppointment.
    ''' </summary>
    Private Sub subLoadInspectorCaptions(ByVal blnAppointment As Boolean)

10:     On Error GoTo ErrorHandler

20:     Dim strReport As String
30:     Dim strWithdraw As String
40:     Dim strFields As String
50:     Dim strStartAfterPrevious As String

60:     If intOutlookVersion <= 12 Then ' 2007 or below use built in icons controlls before uploaded icons controls

70:         strReport = "Report"
80:         strWithdraw = "Withdraw"
90:         strFields = "ViewsFormView"
100:        strStartAfterPrevious = "StartAfterPrevious"

110:        cmdReportIC.ImageList = il
120:        cmdWithdrawReportIC.ImageList = il
130:        cmdReportIC.Image = 0
140:        cmdWithdrawReportIC.Image = 1

150:        cmdReportIT.ImageList = il
160:        cmdWithdrawReportIT.ImageList = il
170:        cmdReportIT.Image = 0
180:        cmdWithdrawReportIT.Image = 1
190:    Else
200:        strStartAfterPrevious = "TimeInsert"
210:        strReport = "GanttDataImport"
220:        strWithdraw = "GanttDataExport"
230:        strFields = "GroupVirtualListActions"

240:        cmdReportIC.ImageMso = strReport
250:        cmdWithdrawReportIC.ImageMso = strWithdraw

260:        cmdReportIT.ImageMso = strReport
270:        cmdWithdrawReportIT.ImageMso = strWithdraw
280:    End If

290:    If blnAppointment Then
300:        cmdStaticFieldsIC.ImageMso = strFields
320:    Else
330:        cmdStaticFieldsIT.ImageMso = strFields
350:    End If


360:    Exit Sub

' Reports failures under the routine's AddinModule-qualified name together with the Erl() line
' label.
ErrorHandler:

370:    Call subGlobalErrorHandler(Err, Erl(), "AddinModule.subLoadInspectorCaptions", "")
    End Sub

    ''' <summary>
    ''' Acts only when intOutlookVersion is 11 or lower; on later versions the whole body is
    ''' skipped. It reads the item shown in the inspector, and if the item's upper-cased message
    ''' class passes IsSupportedTimeSheetItems, it refreshes the inspector buttons for that item.
    ''' </summary>
    Private Sub adxOutlookEvents_InspectorActivate(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.InspectorActivate
10:     On Error GoTo ErrorHandler

20:     If intOutlookVersion <= 11 Then

30:         Dim strClass As String
            ' Declared as Object, so MessageClass is read late-bound and works for any Outlook
            ' item type. It is set to Nothing before leaving.
            Dim ouiItem As Object

40:         On Error Resume Next
50:         ouiItem = inspector.CurrentItem
60:         Err.Clear()

70:         On Error GoTo ErrorHandler

80:         If Not ouiItem Is Nothing Then
90:             On Error Resume Next
100:            strClass = UCase(ouiItem.MessageClass)

110:            Err.Clear()

120:            On Error GoTo ErrorHandler

130:            If IsSupportedTimeSheetItems(strClass) Then
140:                ShowFieldsInspector(ouiItem)
150:            End If
160:        End If

170:        ouiItem = Nothing
180:    End If

190:    Exit Sub

' Reached only from the lines outside the Resume Next sections, such as the supported-class check
' or ShowFieldsInspector.
ErrorHandler:

200:    Call subGlobalErrorHandler(Err, Erl(), "AddinModule.adxOutlookEvents_InspectorActivate", "")
    End Sub

    ''' <summary>
    ''' For supported items, picks where the inspector group goes, loads icons and then refreshes
    ''' the buttons. When intUseDedicatedRibbonTabInspector is 0, the group is hosted in the
    ''' built-in TabTask or TabAppointment tab. It is inserted before GroupActions when
    ''' InspectorRibbonPlacement is 0; otherwise the insert-before anchor is cleared.
    ''' ShowFieldsInspector runs for every supported item, whichever tab mode is set. Here
    ''' CurrentItem is read without Resume Next, so a failure there goes straight to ErrorHandler.
    ''' </summary>
    Private Sub adxOutlookEvents_NewInspector(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.NewInspector
10:     On Error GoTo ErrorHandler

20:     Dim strClass As String
        ' Late-bound Object, so any item type can be tested through its MessageClass.
        Dim ouiItem As Object

30:     ouiItem = inspector.CurrentItem

40:     If Not ouiItem Is Nothing Then
50:         On Error Resume Next
60:         strClass = UCase(ouiItem.MessageClass)

70:         Err.Clear()

80:         On Error GoTo ErrorHandler
90:         If IsSupportedTimeSheetItems(strClass) Then

100:            If intUseDedicatedRibbonTabInspector = 0 Then
110:                If InStr(strClass, "IPM.TASK") > 0 Then
120:                    objTTOInspectorTaskRibbonTab.IdMso = "TabTask"

130:                    If InspectorRibbonPlacement = 0 Then
140:                        objTTOInspectorTaskRibbonTabGroup.InsertBeforeIdMso = "GroupActions"
150:                    Else
160:                        objTTOInspectorTaskRibbonTabGroup.InsertBeforeIdMso = ""
170:                    End If

180:                    subLoadInspectorCaptions(False)
                        ' Copies the task layout setting from TaskFormSP into
                        ' SelectedLayOutIDInspectorTask, right after the task icons are loaded.
                        SelectedLayOutIDInspectorTask = TaskFormSP.InspectorLayout
190:                Else
200:                    objTTOInspectorCalRibbonTab.IdMso = "TabAppointment"

210:                    If InspectorRibbonPlacement = 0 Then
220:                        objTTOInspectorCalRibbonTabGroup.InsertBeforeIdMso = "GroupActions"
230:                    Else
240:                        objTTOInspectorCalRibbonTabGroup.InsertBeforeIdMso = ""
250:                    End If

260:                    subLoadInspectorCaptions(True)
                        ' Copies the appointment layout setting from AppointmentFormSP into
                        ' SelectedLayOutIDInspectorAppointment, mirroring the task branch.
                        SelectedLayOutIDInspectorAppointment = AppointmentFormSP.InspectorLayout

270:                End If
280:            End If

290:            ShowFieldsInspector(ouiItem)
300:        End If
310:    End If

320:    Exit Sub

' Reports failures under "Addin.NewInspector", together with the Erl() line label, so this routine
' can be told apart in the shared log.
ErrorHandler:

330:    Call subGlobalErrorHandler(Err, Erl(), "Addin.NewInspector", "")
    End Sub

#End Region

End Class
