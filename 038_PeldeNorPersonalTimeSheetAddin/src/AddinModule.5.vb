' Keeps the add-in's Outlook ribbon buttons in step with the item being viewed or selected, both
' in the main explorer window and in item inspectors. ShowFields and ShowFieldsInspector pick
' between an appointment control set and a task control set from the item's message class. They
' then read the item's ReportedID field to switch captions between Publish and Update #id, and to
' show or hide the withdraw and unlink buttons according to objMySettings. ShowAllControls sets
' explorer visibility for single or multiple selections. The inspector events place the add-in
' group on the built-in tab and load icons before calling ShowFieldsInspector. Button handlers
' hand the work to mActions, and the fields buttons do so only after a license check.
Imports PeldeNor.PersonalTimeSheetCommon
Imports AddinExpress.OL
Imports Microsoft.Office.Interop
Imports AddinExpress.MSO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Selects strValue in the combo box by first assigning Text; only if that assignment raises an
    ''' error does it fall back to scanning the item list.
    ''' </summary>
    Public Sub setValueToComboxField(ByVal cmbCombo As AddinExpress.MSO.ADXCommandBarComboBox, ByVal strValue As String)
10:
20:     On Error Resume Next
30:     cmbCombo.Text = strValue
40:     If Err.Number <> 0 Then
50:         Err.Clear()
            ' The fallback compares trimmed strings on both sides, so an item "Alpha " matches a
            ' value " Alpha". The first match wins. If nothing matches, ListIndex is left as it
            ' was.
            Dim intCount As Integer
60:         For intCount = 0 To cmbCombo.Items.Count - 1
70:             If Trim(cmbCombo.Items(intCount)) = Trim(strValue) Then
80:                 cmbCombo.ListIndex = intCount
90:                 Exit For
100:            End If
110:        Next
120:    End If
130:    Exit Sub

140:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Addin.setValueToComboxField", "")
    End Sub

    Private Sub ShowFieldsInspector(ByVal ouiItem As Object)
10:     On Error GoTo ErrorHandler
        ' Settings are read further down (AllowUpdateToReportedData,
        ' AllowWithdrawalOfReportedData), so the method leaves before touching any control when
        ' they have not been loaded.
        If objMySettings Is Nothing Then Exit Sub
20:     Dim strReportID As String
30:     Dim strInspectorItemType As String = ""
40:     Dim blnCalMode As Boolean = False
50:     On Error Resume Next
60:     strInspectorItemType = UCase(ouiItem.messageclass)
70:     Err.Clear()
80:     If strInspectorItemType = "" Then
90:         If TypeOf ouiItem Is Outlook.AppointmentItem Then
100:            blnCalMode = False
110:        ElseIf TypeOf ouiItem Is Outlook.TaskItem Then
120:            blnCalMode = True
130:        End If
140:    Else
150:        If InStr(strInspectorItemType, "IPM.TASK") > 0 Then
160:            blnCalMode = True
170:        Else
180:            blnCalMode = False
190:        End If
200:    End If

210:    On Error GoTo ErrorHandler

220:    cmdReportIC.Visible = True
240:    cmdReportIT.Visible = True

300:    If Not blnCalMode Then
310:        cmdReportIC.Caption = "Publish"
320:        cmdWithdrawReportIC.Visible = False
340:        cmdUntagIC.Visible = False
350:    Else
360:        cmdReportIT.Caption = "Publish"
370:        cmdWithdrawReportIT.Visible = False
390:        cmdUntagIT.Visible = False
400:    End If

410:    Dim blnIsAppliedToReported As Boolean = False
430:    strReportID = mRedemption.GetFieldValueFromItem(ouiItem, "ReportedID", VariantType.String, False)
440:    If strReportID <> "" Then
450:        blnIsAppliedToReported = True
470:        If Not blnCalMode Then
480:            cmdReportIC.Caption = "Update #" & strReportID
490:        Else
500:            cmdReportIT.Caption = "Update #" & strReportID
510:        End If
520:        If objMySettings.AllowUpdateToReportedData = 0 Then
530:            If Not blnCalMode Then
540:                cmdReportIC.Visible = False
550:            Else
560:                cmdReportIT.Visible = False
570:            End If
590:        End If
600:    End If
1060:   If blnIsAppliedToReported And objMySettings.AllowWithdrawalOfReportedData Then
1130:       If Not blnCalMode Then
1140:           cmdWithdrawReportIC.Caption = "Withdraw #" & strReportID
1150:           cmdWithdrawReportIC.Visible = True
1180:           cmdUntagIC.Caption = "Unlink #" & strReportID
1190:           cmdUntagIC.Visible = True
1200:       Else
1210:           cmdWithdrawReportIT.Caption = "Withdraw #" & strReportID
1220:           cmdWithdrawReportIT.Visible = True
1250:           cmdUntagIT.Caption = "Unlink #" & strReportID
1260:           cmdUntagIT.Visible = True
1270:       End If
1280:   End If
1290:   If Not blnCalMode Then
1300:       objPTOInspectorCalRibbonTab.Invalidate()
1310:   Else
1320:       objPTOInspectorTaskRibbonTab.Invalidate()
1330:   End If
1340:   Exit Sub
ErrorHandler:
1350:   Call subGlobalErrorHandler(Err, Erl(), "Addin.ShowFieldsInspector", "")
    End Sub


    ''' <summary>
    ''' Explorer version of ShowFieldsInspector. The mode rule is the same: a message class
    ''' containing "IPM.TASK" (for example "IPM.Task" uppercased) gives the ET task set. Any other
    ''' non-empty class gives the three appointment sets EC, ECC and ECT. An empty class falls back
    ''' to the item's COM type, and stays in appointment mode when the item is neither type. All
    ''' four report buttons are first made visible and reset to "Publish", with withdraw and unlink
    ''' hidden. They are only changed back afterwards when the item carries a ReportedID.
    ''' </summary>
    Private Sub ShowFields(ByVal ouiItem As Object)
10:    On Error GoTo ErrorHandler
30:    Dim strMsgclass As String = ""
40:    Dim blnCalMode As Boolean = False
50:
60:    On Error Resume Next
70:    strMsgclass = UCase(ouiItem.MessageClass)
80:    Err.Clear()
90:    On Error GoTo ErrorHandler
100:   If strMsgclass = "" Then
110:       If TypeOf ouiItem Is Outlook.AppointmentItem Then
120:           blnCalMode = False
130:       ElseIf TypeOf ouiItem Is Outlook.TaskItem Then
140:           blnCalMode = True
150:       End If
160:   Else
170:       If InStr(strMsgclass, "IPM.TASK") > 0 Then
180:           blnCalMode = True
190:       Else
200:           blnCalMode = False
210:       End If
220:   End If
230:   On Error GoTo ErrorHandler
280:   cmdReportEC.Visible = True
290:   cmdReportECC.Visible = True
300:   cmdReportECT.Visible = True
310:   cmdReportET.Visible = True
370:   If Not blnCalMode Then
380:       cmdReportEC.Caption = "Publish"
390:       cmdReportECC.Caption = "Publish"
400:       cmdReportECT.Caption = "Publish"
410:       cmdWithdrawReportEC.Visible = False
420:       cmdWithdrawReportECC.Visible = False
430:       cmdWithdrawReportECT.Visible = False
440:       cmdUntagECT.Visible = False
450:       cmdUntagECC.Visible = False
460:       cmdUntagEC.Visible = False
500:   Else
520:       cmdUntagET.Visible = False
530:       cmdReportET.Caption = "Publish"
540:       cmdWithdrawReportET.Visible = False
550:   End If
590:   Dim blnIsAppliedToReported As Boolean = False
600:   Dim strConfirm As String = ""
       ' The value is converted with CStr and trimmed, so a ReportedID made only of spaces counts
       ' as not reported. An ID such as 42 turns each report caption of the active set into
       ' "Update #42".
       Dim strReportID As String
610:   strReportID = Trim$(CStr(mRedemption.GetFieldValueFromItem(ouiItem, "ReportedID", VariantType.String, False)))
620:   If strReportID <> "" Then
630:       blnIsAppliedToReported = True
650:       If Not blnCalMode Then
660:           cmdReportEC.Caption = "Update #" & strReportID
670:           cmdReportECC.Caption = "Update #" & strReportID
680:           cmdReportECT.Caption = "Update #" & strReportID
690:       Else
700:           cmdReportET.Caption = "Update #" & strReportID
710:       End If
720:       If objMySettings.AllowUpdateToReportedData = 0 Then
740:           If Not blnCalMode Then
750:               cmdReportEC.Visible = False
760:               cmdReportECC.Visible = False
770:               cmdReportECT.Visible = False
780:           Else
790:               cmdReportET.Visible = False
800:           End If
810:       End If
820:   End If
1560:  If blnIsAppliedToReported Then
1570:      If objMySettings.AllowWithdrawalOfReportedData Then
1640:          If Not blnCalMode Then
1650:              cmdWithdrawReportEC.Caption = "Withdraw #" & strReportID
1660:              cmdWithdrawReportEC.Visible = True
1670:              cmdWithdrawReportECC.Caption = "Withdraw #" & strReportID
1680:              cmdWithdrawReportECC.Visible = True
1690:              cmdWithdrawReportECT.Caption = "Withdraw #" & strReportID
1700:              cmdWithdrawReportECT.Visible = True
1710:              cmdUntagEC.Caption = "Unlink #" & strReportID
1720:              cmdUntagEC.Visible = True
1730:              cmdUntagECC.Caption = "Unlink #" & strReportID
1740:              cmdUntagECC.Visible = True
1750:              cmdUntagECT.Caption = "Unlink #" & strReportID
1760:              cmdUntagECT.Visible = True
1830:          Else
1840:              cmdWithdrawReportET.Caption = "Withdraw #" & strReportID
1850:              cmdWithdrawReportET.Visible = True
1860:              cmdUntagET.Caption = "Unlink #" & strReportID
1870:              cmdUntagET.Visible = True
1900:          End If
1910:      End If
1920:  End If
1930:  Exit Sub
ErrorHandler:
1940:  Call subGlobalErrorHandler(Err, Erl(), "Addin.ShowFields", "")
    End Sub

    Private Sub ShowMultipleItemsMode()

10:     On Error GoTo ErrorHandler
20:     Exit Sub
ErrorHandler:
30:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Addin.ShowMultipleItemsMode", "")
    End Sub

    ''' <summary>
    ''' Sets explorer visibility and captions without reading any item. Fields and report buttons
    ''' show when blnFlag or blnMultipleItems is True, while withdraw and unlink follow blnFlag
    ''' alone. So blnFlag False with blnMultipleItems True shows "Group Tagging..." and "Publish
    ''' Selected" but hides withdraw and unlink. blnAppointmentFolderType False drives the ET set,
    ''' and True drives the EC, ECC and ECT sets together.
    ''' </summary>
    Private Sub ShowAllControls(ByVal blnFlag As Boolean, ByVal blnAppointmentFolderType As Boolean, Optional ByVal blnMultipleItems As Boolean = False)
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
            ' From here to the end of this branch, a failing assignment such as a Size change is
            ' skipped and the remaining assignments still run, so this branch never reaches
            ' ErrorHandler.
            On Error Resume Next
150:        cmdStaticFieldsEC.Visible = blnFlag Or blnMultipleItems
160:        cmdStaticFieldsEC.Size = ADXRibbonXControlSize.Large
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
310:        cmdStaticFieldsECT.Size = ADXRibbonXControlSize.Large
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
    ''' Every withdraw button, in each of the four sets, makes this identical call, so which set was
    ''' clicked does not change what mActions receives.
    ''' </summary>
    Private Sub cmdWithdrawReportEC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportEC.OnClick
10:     Call mActions.WithdrawReportFromDB(True, False, Nothing)
    End Sub

    ''' <summary>
    ''' Every Fields / Group Tagging button in the explorer sets routes through showAllfields, so
    ''' the license check applies to all of them.
    ''' </summary>
    Private Sub cmdStaticFieldsEC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsEC.OnClick
10:     Call showAllfields()
    End Sub

    ''' <summary>
    ''' Returns silently when mLicense.subGetLicense reports False. Otherwise it calls
    ''' ShowStaticFields(True) first and subSelectionChange(True) only after that call returns.
    ''' </summary>
    Private Sub showAllfields()
10:     On Error GoTo ErrorHandler
20:     Dim bln As Boolean = False
30:     bln = mLicense.subGetLicense()
40:     If bln = False Then Exit Sub
50:     mActions.ShowStaticFields(True)
60:     subSelectionChange(True)
70:     Exit Sub
' Reached only when the license check or one of the two calls raises an error.
ErrorHandler:
80:     Call subGlobalErrorHandler(Err, Erl(), "Addin.showAllfields", "")
    End Sub


    Public Function TagSelectedOutlookItems(ByVal strFieldName As String, ByVal strFieldValue As String) As Boolean
10:     Dim objItem As Object = Nothing
20:     Dim olkSelection As Outlook.Selection = Nothing
30:     Dim olkExplorer As Outlook.Explorer = Nothing
40:     On Error GoTo ErrorHandler
50:     On Error Resume Next
60:     olkExplorer = oua.ActiveExplorer
70:     olkSelection = olkExplorer.Selection
80:     Err.Clear()
90:     If Not olkSelection Is Nothing Then
100:        If olkSelection.Count = 1 Then
110:            On Error Resume Next

120:            objItem = olkSelection(1)
130:            If Not objItem Is Nothing Then
140:                mActions.TagProjectToItem(objItem, strFieldName, strFieldValue, True)
150:            End If
160:        ElseIf olkSelection.Count > 1 Then

170:            For Each objItem In olkSelection
180:                mActions.TagProjectToItem(objItem, strFieldName, strFieldValue, True)
190:            Next
200:        End If
210:    End If
220:    Err.Clear()
230:    objItem = Nothing
240:
250:    olkSelection = Nothing
260:    If intOutlookVersion > 14 Then
            ' The explorer reference is released through ReleaseCOMObject only when
            ' intOutlookVersion is above 14. For 14 and below it is just set to Nothing.
            Call ReleaseCOMObject(olkExplorer)
        End If
270:    olkExplorer = Nothing
280:    Return True
290:    Exit Function

ErrorHandler:
300:    Call subGlobalErrorHandler(Err, Erl(), "Actions.GetCurrentSelectedItem", "")
    End Function

    ''' <summary>
    ''' Same withdraw call as cmdWithdrawReportEC_OnClick, here for the task set.
    ''' </summary>
    Private Sub cmdWithdrawReportET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportET.OnClick
10:     Call mActions.WithdrawReportFromDB(True, False, Nothing)
    End Sub

    Private Sub cmdWithdrawReportECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportECC.OnClick
10:     Call mActions.WithdrawReportFromDB(True, False, Nothing)
    End Sub

    Private Sub cmdWithdrawReportECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportECT.OnClick
10:     Call mActions.WithdrawReportFromDB(True, False, Nothing)
    End Sub

    ''' <summary>
    ''' Task-set Fields button; it shares the license check and refresh order in showAllfields.
    ''' </summary>
    Private Sub cmdStaticFieldsET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsET.OnClick
10:     Call showAllfields()
    End Sub

    Private Sub cmdStaticFieldsECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsECC.OnClick
10:     Call showAllfields()
    End Sub

    Private Sub cmdStaticFieldsECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsECT.OnClick
10:     Call showAllfields()
    End Sub

    ''' <summary>
    ''' Loads inspector icons by Outlook version. For intOutlookVersion 12 or lower, the report and
    ''' withdraw buttons take images from the il list at indices 0 and 1. For higher versions they
    ''' take built-in ImageMso names, for example "GanttDataImport" for report. Only one fields
    ''' button is given its ImageMso: IC when blnAppointment is True, IT otherwise.
    ''' </summary>
    Private Sub subLoadInspectorCaptions(ByVal blnAppointment As Boolean)
10:     On Error GoTo ErrorHandler
20:     Dim strReportIDImageName As String
30:     Dim strWithdrawImageName As String
40:     Dim strFieldsImageName As String
50:     Dim strBreakImageName As String
60:     If intOutlookVersion <= 12 Then
70:         strReportIDImageName = "Report"
80:         strWithdrawImageName = "Withdraw"
90:         strFieldsImageName = "ViewsFormView"
100:        strBreakImageName = "StartAfterPrevious"

110:        cmdReportIC.ImageList = il
120:        cmdWithdrawReportIC.ImageList = il
130:        cmdReportIC.Image = 0
140:        cmdWithdrawReportIC.Image = 1
150:        cmdReportIT.ImageList = il
160:        cmdWithdrawReportIT.ImageList = il
170:        cmdReportIT.Image = 0
180:        cmdWithdrawReportIT.Image = 1
190:    Else
200:        strBreakImageName = "TimeInsert"
210:        strReportIDImageName = "GanttDataImport"
220:        strWithdrawImageName = "GanttDataExport"
230:        strFieldsImageName = "GroupVirtualListActions"
240:        cmdReportIC.ImageMso = strReportIDImageName
250:        cmdWithdrawReportIC.ImageMso = strWithdrawImageName
260:        cmdReportIT.ImageMso = strReportIDImageName
270:        cmdWithdrawReportIT.ImageMso = strWithdrawImageName

280:    End If
290:    If blnAppointment Then
300:        cmdStaticFieldsIC.ImageMso = strFieldsImageName
320:    Else
330:        cmdStaticFieldsIT.ImageMso = strFieldsImageName
350:    End If
360:    Exit Sub
' Any failure while assigning images or image lists lands here, leaving the remaining buttons
' without their icons.
ErrorHandler:
370:    Call subGlobalErrorHandler(Err, Erl(), "AddinModule.subLoadInspectorCaptions", "")
    End Sub

    ''' <summary>
    ''' Does work only when intOutlookVersion is 11 or lower; for later versions the event passes
    ''' with no effect. For a supported item it re-runs ShowFieldsInspector, so the inspector
    ''' buttons reflect the item's current ReportedID each time that window is activated.
    ''' </summary>
    Private Sub adxOutlookEvents_InspectorActivate(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.InspectorActivate
10:     On Error GoTo ErrorHandler
20:     If intOutlookVersion <= 11 Then
30:         Dim strMsgclass As String
            ' Reading CurrentItem is shielded, so an inspector whose item cannot be read leaves
            ' this Nothing and the method just exits.
            Dim ouiItem As Object
40:         On Error Resume Next
50:         ouiItem = inspector.CurrentItem
60:         Err.Clear()
70:         On Error GoTo ErrorHandler
80:         If Not ouiItem Is Nothing Then
90:             On Error Resume Next
100:            strMsgclass = UCase(ouiItem.MessageClass)
110:            Err.Clear()
120:            On Error GoTo ErrorHandler
130:            If IsSupportedTimeSheetItems(strMsgclass) Then
140:                ShowFieldsInspector(ouiItem)
150:            End If
160:        End If
170:        ouiItem = Nothing
180:    End If
190:    Exit Sub
ErrorHandler:
200:    Call subGlobalErrorHandler(Err, Erl(), "AddinModule.adxOutlookEvents_InspectorActivate", "")
    End Sub

    ''' <summary>
    ''' Runs for every new inspector, whatever the version. When intUseDedicatedRibbonTabInspector
    ''' is 0, the add-in group is attached to the built-in TabTask or TabAppointment, chosen only by
    ''' whether the class contains "IPM.TASK". InspectorRibbonPlacement 0 inserts the group before
    ''' "GroupActions", and any other value clears the insert position. Icons are loaded and the
    ''' layout recorded before ShowFieldsInspector sets visibility and invalidates the tab.
    ''' </summary>
    Private Sub adxOutlookEvents_NewInspector(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.NewInspector
10:     On Error GoTo ErrorHandler
20:     Dim strMsgclass As String
        ' Unlike the activate handler, CurrentItem is read with ErrorHandler active, so a failing
        ' read is reported instead of ignored.
        Dim ouiItem As Object
30:     ouiItem = inspector.CurrentItem
40:     If Not ouiItem Is Nothing Then
50:         On Error Resume Next
60:         strMsgclass = UCase(ouiItem.MessageClass)
70:         Err.Clear()
80:         On Error GoTo ErrorHandler
90:         If IsSupportedTimeSheetItems(strMsgclass) Then
100:            If intUseDedicatedRibbonTabInspector = 0 Then
110:                If InStr(strMsgclass, "IPM.TASK") > 0 Then
120:                    objPTOInspectorTaskRibbonTab.IdMso = "TabTask"
130:                    If InspectorRibbonPlacement = 0 Then
140:                        objTTOInspectorTaskRibbonTabGroup.InsertBeforeIdMso = "GroupActions"
150:                    Else
160:                        objTTOInspectorTaskRibbonTabGroup.InsertBeforeIdMso = ""
170:                    End If
180:                    subLoadInspectorCaptions(False)
                        ' Records the layout value held by TaskFormSP for task inspectors.
                        SelectedLayOutIDInspectorTask = TaskFormSP.InspectorLayout
210:                Else
220:                    objPTOInspectorCalRibbonTab.IdMso = "TabAppointment"
230:                    If InspectorRibbonPlacement = 0 Then
240:                        objTTOInspectorCalRibbonTabGroup.InsertBeforeIdMso = "GroupActions"
250:                    Else
260:                        objTTOInspectorCalRibbonTabGroup.InsertBeforeIdMso = ""
270:                    End If
280:                    subLoadInspectorCaptions(True)
                        ' Records the layout value held by AppointmentFormSP for appointment
                        ' inspectors.
                        SelectedLayOutIDInspectorAppointment = AppointmentFormSP.InspectorLayout
310:                End If
320:            End If
330:            ShowFieldsInspector(ouiItem)
340:        End If
350:    End If
360:    Exit Sub
' Reports under the name "Addin.NewInspector" with the Erl label of the failing step.
ErrorHandler:
370:    Call subGlobalErrorHandler(Err, Erl(), "Addin.NewInspector", "")
    End Sub

    ''' <summary>
    ''' Refreshes the inspector buttons for whatever item the inspector holds. Unlike the two event
    ''' handlers, it does not check the message class with IsSupportedTimeSheetItems first.
    ''' </summary>
    Private Sub RefreshInspectorToolbar(ByVal inspector As Object)
10:     On Error GoTo ErrorHandler
        Dim objCurrentItem As Object
20:     objCurrentItem = inspector.CurrentItem
30:     If Not objCurrentItem Is Nothing Then
40:         ShowFieldsInspector(objCurrentItem)
50:     End If
60:     Exit Sub
' Also catches a failure reading inspector.CurrentItem, since that read is not shielded here.
ErrorHandler:
70:     Call subGlobalErrorHandler(Err, Erl(), "Addin.RefreshInspectorToolbar", "")
    End Sub
End Class
