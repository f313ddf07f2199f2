' Keeps the time-sheet ribbon buttons in Outlook inspector and explorer windows in step with the
' item being shown. Each refresh decides whether the item is a task or a calendar entry from its
' upper-cased MessageClass, using the item's COM type when the class is empty. It then resets the
' buttons to their unpublished state, reads the item's ReportedID field, and relabels, shows or
' hides buttons from that ID and the objMySettings flags. New inspectors place the group in a tab
' and load its images before ShowFieldsInspector runs. Click handlers pass the work to shared
' publish, withdraw, fields and settings routines.
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports PeldeNor.TeamTimeSheetCommonSP
Imports PeldeNor.TeamTimeSheetCommonSP.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommonSP.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommonSP.mOutlookCode
Imports Outlook = Microsoft.Office.Interop.Outlook


Partial Public Class AddinModule
    Inherits ADXAddinModule

#Region "Other Private Subroutine" 'Subs that have not been categorized yet

    ''' <summary>
    ''' Sets up the inspector (IC/IT) buttons for one open item. It returns early when objMySettings
    ''' is Nothing, because every later branch reads settings from it.
    ''' </summary>
    Private Sub ShowFieldsInspector(ByVal ouiItem As Object)

        On Error GoTo ErrorHandler

        Dim strMsgClass As String = ""
        Dim blnIsTask As Boolean = False

        Dim strReportedID As String

        If objMySettings Is Nothing Then Exit Sub

        ' Reading MessageClass is late-bound and can throw for some item types, so errors are
        ' ignored for this one read. A failed read leaves strMsgClass empty and sends the code to
        ' the TypeOf fallback.
        On Error Resume Next
        strMsgClass = UCase$(ouiItem.messageclass)

        Err.Clear()

        ' With no class text, the COM type decides. An item that is neither an AppointmentItem nor
        ' a TaskItem keeps False and is handled as a calendar item.
        If strMsgClass = "" Then
            If TypeOf ouiItem Is Outlook.AppointmentItem Then
                blnIsTask = False
            ElseIf TypeOf ouiItem Is Outlook.TaskItem Then
                blnIsTask = True
            End If

        Else
            ' This is a substring test on the upper-cased class, so "IPM.Task.Custom" becomes
            ' "IPM.TASK.CUSTOM" and counts as a task.
            If InStr(strMsgClass, "IPM.TASK") > 0 Then
                blnIsTask = True
            Else
                blnIsTask = False
            End If

        End If


        On Error GoTo ErrorHandler
        ' Reset to the unpublished layout first, so nothing left from a previously shown reported
        ' item survives when the current item has no ReportedID.
        cmdReportIC.Visible = True
        cmdReportIT.Visible = True

        If blnIsTask = False Then
            cmdReportIC.Caption = "Publish"
            cmdWithdrawReportIC.Visible = False
            cmdOpenIC.Visible = False
            cmdUntagIC.Visible = False
        Else
            cmdReportIT.Caption = "Publish"
            cmdWithdrawReportIT.Visible = False
            cmdOpenIT.Visible = False
            cmdUntagIT.Visible = False
        End If


        Dim blnReported As Boolean = False

        ' An empty result means the item has never been published. Any non-empty value is treated
        ' as the published record's ID.
        strReportedID = mRedemption.GetFieldValueFromItem(ouiItem, "ReportedID", VariantType.String, False)

        If strReportedID <> "" Then
            blnReported = True

            If blnIsTask = False Then
                ' For example, ReportedID "42" gives the caption "Update #42".
                cmdReportIC.Caption = "Update #" & strReportedID
            Else
                cmdReportIT.Caption = "Update #" & strReportedID
            End If


            ' When updates to published data are not allowed, a published item loses its publish
            ' button entirely.
            If objMySettings.AllowUpdateToReportedData = 0 Then
                If blnIsTask = False Then
                    cmdReportIC.Visible = False
                Else
                    cmdReportIT.Visible = False
                End If
            End If

        End If


        ' The Open and Unlink buttons depend on the withdrawal setting as well, so all three
        ' appear or stay hidden together.
        If blnReported = True And objMySettings.AllowWithdrawalOfReportedData <> 0 Then

            If blnIsTask = False Then
                cmdWithdrawReportIC.Caption = "Withdraw #" & strReportedID
                cmdWithdrawReportIC.Visible = True
                cmdOpenIC.Caption = "Open #" & strReportedID
                cmdOpenIC.Visible = True
                cmdUntagIC.Caption = "Unlink #" & strReportedID
                cmdUntagIC.Visible = True
            Else
                cmdWithdrawReportIT.Caption = "Withdraw #" & strReportedID
                cmdWithdrawReportIT.Visible = True
                cmdOpenIT.Caption = "Open #" & strReportedID
                cmdOpenIT.Visible = True
                cmdUntagIT.Caption = "Unlink #" & strReportedID
                cmdUntagIT.Visible = True
            End If

        End If

        ' Invalidating the tab makes the ribbon re-read the captions and visibility changed above.
        ' Without it, the old state would stay on screen.
        If blnIsTask = False Then
            objTTSInspectorCalRibbonTab.Invalidate()
        Else
            objTTSInspectorTaskRibbonTab.Invalidate()
        End If

        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Addin.ShowFieldsInspector", "")

    End Sub

    ''' <summary>
    ''' Explorer counterpart of ShowFieldsInspector. It drives the EC, ECC and ECT calendar buttons
    ''' together and the ET task buttons alone, using the same task test and ReportedID rules.
    ''' </summary>
    Private Sub ShowFields(ByVal ouiItem As Object)

        On Error GoTo ErrorHandler

        Dim strMsgClass As String = ""
        Dim blnIsTask As Boolean = False

        Dim strReportedID As String

        ' The class read gets the same error-tolerant handling as in ShowFieldsInspector. An empty
        ' class falls back to the TypeOf check.
        On Error Resume Next
        strMsgClass = UCase$(ouiItem.MessageClass)

        Err.Clear()

        On Error GoTo ErrorHandler

        If strMsgClass = "" Then
            If TypeOf ouiItem Is Outlook.AppointmentItem Then
                blnIsTask = False
            ElseIf TypeOf ouiItem Is Outlook.TaskItem Then
                blnIsTask = True
            End If

        Else
            If InStr(strMsgClass, "IPM.TASK") > 0 Then
                blnIsTask = True
            Else
                blnIsTask = False
            End If

        End If


        On Error GoTo ErrorHandler
        ' All four publish buttons are made visible before branching, including those for the
        ' other item kind.
        cmdReportEC.Visible = True
        cmdReportECC.Visible = True
        cmdReportECT.Visible = True
        cmdReportET.Visible = True

        If blnIsTask = False Then
            cmdReportEC.Caption = "Publish"
            cmdReportECC.Caption = "Publish"
            cmdReportECT.Caption = "Publish"
            cmdWithdrawReportEC.Visible = False
            cmdWithdrawReportECC.Visible = False
            cmdWithdrawReportECT.Visible = False
            cmdUntagECT.Visible = False
            cmdUntagECC.Visible = False
            cmdUntagEC.Visible = False
            cmdOpenEC.Visible = False
            cmdOpenECC.Visible = False
            cmdOpenECT.Visible = False
        Else
            cmdOpenET.Visible = False
            cmdUntagET.Visible = False
            cmdReportET.Caption = "Publish"
            cmdWithdrawReportET.Visible = False
        End If

        Dim blnReported As Boolean = False

        ' Trim makes a whitespace-only ReportedID count as not published, so the item keeps its
        ' "Publish" captions.
        strReportedID = Trim(mRedemption.GetFieldValueFromItem(ouiItem, "ReportedID", VariantType.String, False))

        If strReportedID <> "" Then
            blnReported = True
            If blnIsTask = False Then
                cmdReportEC.Caption = "Update #" & strReportedID
                cmdReportECC.Caption = "Update #" & strReportedID
                cmdReportECT.Caption = "Update #" & strReportedID
            Else
                cmdReportET.Caption = "Update #" & strReportedID
            End If

            ' With AllowUpdateToReportedData = 0, a published calendar item hides all three
            ' calendar publish buttons, and a published task hides cmdReportET.
            If objMySettings.AllowUpdateToReportedData = 0 Then
                If blnIsTask = False Then
                    cmdReportEC.Visible = False
                    cmdReportECC.Visible = False
                    cmdReportECT.Visible = False
                Else
                    cmdReportET.Visible = False
                End If
            End If
        End If

        ' For ReportedID "7" with withdrawal allowed, each calendar variant gets "Withdraw #7",
        ' "Unlink #7" and "Open #7" captions and is shown.
        If blnReported = True Then
            If objMySettings.AllowWithdrawalOfReportedData <> 0 Then
                If blnIsTask = False Then
                    cmdWithdrawReportEC.Caption = "Withdraw #" & strReportedID
                    cmdWithdrawReportEC.Visible = True
                    cmdWithdrawReportECC.Caption = "Withdraw #" & strReportedID
                    cmdWithdrawReportECC.Visible = True
                    cmdWithdrawReportECT.Caption = "Withdraw #" & strReportedID
                    cmdWithdrawReportECT.Visible = True
                    cmdUntagEC.Caption = "Unlink #" & strReportedID
                    cmdUntagEC.Visible = True
                    cmdUntagECC.Caption = "Unlink #" & strReportedID
                    cmdUntagECC.Visible = True
                    cmdUntagECT.Caption = "Unlink #" & strReportedID
                    cmdUntagECT.Visible = True
                    cmdOpenEC.Caption = "Open #" & strReportedID
                    cmdOpenEC.Visible = True
                    cmdOpenECC.Caption = "Open #" & strReportedID
                    cmdOpenECC.Visible = True
                    cmdOpenECT.Caption = "Open #" & strReportedID
                    cmdOpenECT.Visible = True
                Else
                    cmdWithdrawReportET.Caption = "Withdraw #" & strReportedID
                    cmdWithdrawReportET.Visible = True
                    cmdUntagET.Caption = "Unlink #" & strReportedID
                    cmdUntagET.Visible = True
                    cmdOpenET.Caption = "Open #" & strReportedID
                    cmdOpenET.Visible = True
                End If
            End If
        End If

        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Addin.ShowFields", "")

    End Sub

    ''' <summary>
    ''' Sets explorer button visibility when the selection is not a single item that ShowFields has
    ''' handled. blnFlag shows the single-item commands. blnMultipleItems shows only the fields and
    ''' publish buttons. For example, with blnFlag False and blnMultipleItems True, fields and
    ''' publish are visible and withdraw, unlink and open are hidden.
    ''' </summary>
    Private Sub ShowAllControls(ByVal blnFlag As Boolean, ByVal blnAppointmentFolderType As Boolean, Optional ByVal blnMultipleItems As Boolean = False)

        On Error GoTo ErrorHandler


        If blnAppointmentFolderType = False Then
            ' The fields and publish buttons appear for either a single item or a multi-selection.
            ' Withdraw, unlink and open need blnFlag.
            cmdStaticFieldsET.Visible = blnFlag Or blnMultipleItems
            cmdReportET.Visible = blnFlag Or blnMultipleItems
            ' ShowFields writes these same captions as "Publish" or "Update #id", so whichever of
            ' the two runs last decides the text.
            cmdReportET.Caption = "Publish Selected"
            cmdWithdrawReportET.Visible = blnFlag
            cmdUntagET.Visible = blnFlag
            cmdOpenET.Visible = blnFlag
            ' One button serves both cases: "Group Tagging..." for a multi-selection and
            ' "Fields..." otherwise.
            If blnMultipleItems = True Then cmdStaticFieldsET.Caption = "Group Tagging..." Else cmdStaticFieldsET.Caption = "Fields..."

        Else
            ' The calendar branch repeats the task logic for each of the EC, ECC and ECT variants.
            cmdStaticFieldsEC.Visible = blnFlag Or blnMultipleItems
            ' EC and ECT fields buttons are set to large size here each time. ECC keeps whatever
            ' size it already has.
            cmdStaticFieldsEC.Size = ADXRibbonXControlSize.RibbonControlSizeLarge
            cmdReportEC.Visible = blnFlag Or blnMultipleItems
            cmdReportEC.Caption = "Publish Selected"
            cmdWithdrawReportEC.Visible = blnFlag
            cmdUntagECT.Visible = blnFlag
            cmdUntagECC.Visible = blnFlag
            cmdUntagEC.Visible = blnFlag
            cmdOpenEC.Visible = blnFlag
            cmdOpenECC.Visible = blnFlag
            cmdOpenECT.Visible = blnFlag

            cmdStaticFieldsECC.Visible = blnFlag Or blnMultipleItems
            cmdReportECC.Visible = blnFlag Or blnMultipleItems
            cmdReportECC.Caption = "Publish Selected"
            cmdWithdrawReportECC.Visible = blnFlag

            cmdStaticFieldsECT.Visible = blnFlag Or blnMultipleItems
            cmdStaticFieldsECT.Size = ADXRibbonXControlSize.RibbonControlSizeLarge
            cmdReportECT.Visible = blnFlag Or blnMultipleItems
            cmdReportECT.Caption = "Publish Selected"
            cmdWithdrawReportECT.Visible = blnFlag


            If blnMultipleItems = True Then

                cmdStaticFieldsECC.Caption = "Group Tagging..."
                cmdStaticFieldsECT.Caption = "Group Tagging..."
                cmdStaticFieldsEC.Caption = "Group Tagging..."

            Else

                cmdStaticFieldsECC.Caption = "Fields..."
                cmdStaticFieldsECT.Caption = "Fields..."
                cmdStaticFieldsEC.Caption = "Fields..."
            End If

        End If

        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Addin.ShowAllControls", "")

    End Sub

    ''' <summary>
    ''' All four withdraw buttons (EC, ET, ECC, ECT) make the same WithdrawReportFromDB call, so
    ''' they act the same whichever ribbon placement the user clicks.
    ''' </summary>
    Private Sub cmdWithdrawReportEC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportEC.OnClick

        WithdrawReportFromDB(True, False, Nothing)

    End Sub

    ''' <summary>
    ''' Opens the static fields routine and then re-runs selection handling. Because
    ''' subSelectionChange runs after ShowStaticFields returns, it sees the state that call leaves
    ''' behind.
    ''' </summary>
    Private Sub cmdStaticFieldsEC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsEC.OnClick

        On Error GoTo ErrorHandler

        ShowStaticFields(True)

        subSelectionChange(True)

        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Addin.cmdStaticFieldsEC_OnClick", "")

    End Sub

    Private Sub cmdWithdrawReportET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportET.OnClick

        WithdrawReportFromDB(True, False, Nothing)

    End Sub

    Private Sub cmdWithdrawReportECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportECC.OnClick

        WithdrawReportFromDB(True, False, Nothing)

    End Sub

    Private Sub cmdWithdrawReportECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportECT.OnClick

        WithdrawReportFromDB(True, False, Nothing)

    End Sub

    ''' <summary>
    ''' Same sequence as cmdStaticFieldsEC_OnClick, but without a local error handler.
    ''' </summary>
    Private Sub cmdStaticFieldsET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsET.OnClick

        ShowStaticFields(True)

        subSelectionChange(True)

    End Sub

    Private Sub cmdStaticFieldsECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsECC.OnClick

        ShowStaticFields(True)

        subSelectionChange(True)

    End Sub

    Private Sub cmdStaticFieldsECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsECT.OnClick

        ShowStaticFields(True)

        subSelectionChange(True)

    End Sub

    ''' <summary>
    ''' The three sync-settings buttons all open the same admin section.
    ''' </summary>
    Private Sub cmdSyncProjectSettingsET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSyncProjectSettingsET.OnClick

        subLoadSection(eAdminSections.SyncProjectSettings)

    End Sub


    Private Sub cmdSyncProjectSettingsECC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSyncProjectSettingsECC.OnClick

        subLoadSection(eAdminSections.SyncProjectSettings)

    End Sub

    Private Sub cmdSyncProjectSettingsECT_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdSyncProjectSettingsECT.OnClick

        subLoadSection(eAdminSections.SyncProjectSettings)

    End Sub

#End Region

#Region "Inspector specific subroutines"

    ''' <summary>
    ''' Gives the inspector buttons their images. When OutlookVersion() returns 12 or less, the
    ''' publish and withdraw buttons use indices 0 and 1 of Me.il. Otherwise they use built-in
    ''' ImageMso names. The fields button always uses an ImageMso name.
    ''' </summary>
    Private Sub subLoadInspectorCaptions(ByVal blnAppointment As Boolean)
        On Error GoTo ErrorHandler

        ' In VB.NET the trailing As String applies to all three names in this Dim.
        Dim strCmdIC_ImageMso, strCmdWIC_ImageMso, strCmdSTF_ImageMso As String

        If OutlookVersion() <= 12 Then
            strCmdIC_ImageMso = "Report"
            strCmdWIC_ImageMso = "Withdraw"
            strCmdSTF_ImageMso = "ViewsFormView"

            cmdReportIC.ImageList = Me.il
            cmdWithdrawReportIC.ImageList = Me.il

            cmdReportIC.Image = 0
            cmdWithdrawReportIC.Image = 1

            cmdReportIT.ImageList = Me.il
            cmdWithdrawReportIT.ImageList = Me.il

            cmdReportIT.Image = 0
            cmdWithdrawReportIT.Image = 1

        Else

            strCmdIC_ImageMso = "GanttDataImport"
            strCmdWIC_ImageMso = "GanttDataExport"
            strCmdSTF_ImageMso = "GroupVirtualListActions"

            cmdReportIC.ImageMso = strCmdIC_ImageMso
            cmdWithdrawReportIC.ImageMso = strCmdWIC_ImageMso

            cmdReportIT.ImageMso = strCmdIC_ImageMso
            cmdWithdrawReportIT.ImageMso = strCmdWIC_ImageMso

        End If

        ' Only the fields button for the current item kind is updated: IC for appointments, IT for
        ' tasks.
        If blnAppointment = True Then
            cmdStaticFieldsIC.ImageMso = strCmdSTF_ImageMso


        Else
            cmdStaticFieldsIT.ImageMso = strCmdSTF_ImageMso
        End If


        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "AddinModule.subLoadInspectorCaptions", "")
    End Sub

    ''' <summary>
    ''' Refreshes the inspector buttons on activation only when OutlookVersion() returns 11 or less.
    ''' For other versions this handler does nothing.
    ''' </summary>
    Private Sub adxOutlookEvents_InspectorActivate(ByVal sender As System.Object, ByVal inspector As System.Object, ByVal folderName As System.String) Handles adxOutlookEvents.InspectorActivate
        On Error GoTo ErrorHandler

        If OutlookVersion() <= 11 Then

            Dim objItemSelected As Object
            Dim strMsgClass As String

            ' CurrentItem is read with errors ignored. A failure leaves objItemSelected as
            ' Nothing, and the refresh is skipped.
            On Error Resume Next
            objItemSelected = inspector.CurrentItem

            Err.Clear()

            If Not (objItemSelected Is Nothing) Then

                On Error Resume Next
                strMsgClass = UCase$(objItemSelected.MessageClass)

                Err.Clear()

                On Error GoTo ErrorHandler

                ' Items whose class is not a supported time-sheet class get no button update.
                If IsSupportedTimeSheetItems(strMsgClass) = True Then

                    ShowFieldsInspector(objItemSelected)

                End If

            End If
            ' Drops the reference to the COM item as soon as the refresh is done.
            objItemSelected = Nothing
        End If

        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "AddinModule.adxOutlookEvents_InspectorActivate", "")
    End Sub

    ''' <summary>
    ''' Prepares the time-sheet group for a new inspector window, then fills its buttons. Unlike
    ''' InspectorActivate, a failed CurrentItem read here jumps straight to the error handler.
    ''' </summary>
    Private Sub adxOutlookEvents_NewInspector(ByVal sender As System.Object, ByVal inspector As System.Object, ByVal folderName As System.String) Handles adxOutlookEvents.NewInspector
        On Error GoTo ErrorHandler


        Dim objItemSelected As Object

        objItemSelected = inspector.CurrentItem
        Dim strMsgClass As String

        If Not (objItemSelected Is Nothing) Then

            On Error Resume Next
            ' If this read fails, strMsgClass stays Nothing. InStr finds no match in Nothing, so
            ' the item counts as unsupported.
            strMsgClass = UCase$(objItemSelected.MessageClass)

            Err.Clear()

            On Error GoTo ErrorHandler

            If IsSupportedTimeSheetItems(strMsgClass) = True Then

                ' A value of 0 hosts the group inside the built-in task or appointment tab, chosen
                ' by IdMso. Any other value leaves the tab setup as it is.
                If intUseDedicatedRibbonTabInspector = 0 Then
                    If InStr(strMsgClass, "IPM.TASK") > 0 Then
                        objTTSInspectorTaskRibbonTab.IdMso = "TabTask"

                        ' A placement of 0 puts the group before the built-in GroupActions group.
                        ' Any other value clears InsertBeforeIdMso.
                        If InspectorRibbonPlacement = 0 Then
                            objTTSInspectorTaskRibbonTabGroup.InsertBeforeIdMso = "GroupActions"
                        Else
                            objTTSInspectorTaskRibbonTabGroup.InsertBeforeIdMso = ""
                        End If
                        ' Images and the task layout are set before ShowFieldsInspector runs, so
                        ' the captions it writes apply to fully set-up buttons.
                        subLoadInspectorCaptions(False)
                        SelectedLayOutIDInspectorTask = TaskForm.InspectorLayout
                        SetSupportToolbarVisibilityInspectorTask()
                    Else
                        'Tag as Calendar item
                        objTTSInspectorCalRibbonTab.IdMso = "TabAppointment"

                        If InspectorRibbonPlacement = 0 Then
                            objTTSInspectorCalRibbonTabGroup.InsertBeforeIdMso = "GroupActions"
                        Else
                            objTTSInspectorCalRibbonTabGroup.InsertBeforeIdMso = ""
                        End If
                        subLoadInspectorCaptions(True)
                        SelectedLayOutIDInspectorAppointment = AppointmentForm.InspectorLayout
                    End If
                End If


                ' Runs for every supported item, whether or not the tab setup above ran.
                ShowFieldsInspector(objItemSelected)

            End If


        End If

        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "Addin.NewInspector", "")
    End Sub

    ''' <summary>
    ''' Shows or hides the task inspector group from AllowTaskItems: 0 hides it, any other value
    ''' shows it. The dedicated-tab setting decides whether the group or the whole tab is toggled.
    ''' </summary>
    Private Sub SetSupportToolbarVisibilityInspectorTask()
        On Error GoTo ErrorHandler

        Dim blnVisible As Boolean

        If objMySettings.AllowTaskItems = 0 Then
            blnVisible = False
        Else
            blnVisible = True
        End If

        If intUseDedicatedRibbonTabExplorer = 0 Then
            objTTSInspectorTaskRibbonTabGroup.Visible = blnVisible
        Else
            objTTSInspectorTaskRibbonTab.Visible = blnVisible
        End If

        ' Both the group and the tab are invalidated, so the ribbon refreshes whichever of the two
        ' was changed.
        objTTSInspectorTaskRibbonTabGroup.Invalidate()
        objTTSInspectorTaskRibbonTab.Invalidate()

        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "AddinModule.SetSupportToolbarVisibilityInspectorTask", "")
    End Sub

#End Region

''' <summary>
''' Re-applies ShowFieldsInspector to an inspector's current item. No message-class check is done
''' here. ShowFieldsInspector's own classification decides between the task and calendar buttons.
''' </summary>
Private Sub RefreshInspectorToolbar(ByVal inspector As Object)
    On Error GoTo ErrorHandler

    Dim objItemSelected As Object

    objItemSelected = inspector.CurrentItem

    If Not (objItemSelected Is Nothing) Then


        ShowFieldsInspector(objItemSelected)
    End If


    Exit Sub

ErrorHandler:
    subGlobalErrorHandler(Err, Erl, "Addin.RefreshInspectorToolbar", "")
End Sub

''' <summary>
''' Returns True when the class contains one of three fixed upper-case patterns. Callers in this
''' file pass the class through UCase$ first. For example, "IPM.Appointment.Meeting" becomes
''' "IPM.APPOINTMENT.MEETING" and matches, while "IPM.NOTE" or an empty string returns False.
''' </summary>
Public Function IsSupportedTimeSheetItems(ByVal strMsgClass As String) As Boolean
    On Error GoTo ErrorHandler

    Dim blnResult As Boolean = False

    On Error Resume Next
    ' Or (not OrElse) evaluates all three InStr calls. Any one match is enough.
    If InStr(strMsgClass, "IPM.TASK") > 0 Or InStr(strMsgClass, "IPM.APPOINTMENT") > 0 Or InStr(strMsgClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
        blnResult = True
    End If

    Err.Clear()

    IsSupportedTimeSheetItems = blnResult

    Exit Function

ErrorHandler:
    subGlobalErrorHandler(Err, Erl, "Main.IsSupportedTimeSheetItems", "")
End Function

''' <summary>
''' The inspector calendar publish button, whose caption ShowFieldsInspector sets to "Publish" or
''' "Update #id", passes the work to ReportItemsToDB.
''' </summary>
Private Sub cmdReportIC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdReportIC.OnClick

    ReportItemsToDB(False, Nothing)
End Sub

End Class
