' Drives the ribbon for an Outlook timesheet add-in: report and withdraw buttons forward to
' ReportItemsToDB and WithdrawReportFromDB, publish buttons pass a period to
' PublishItemsToSharePointBatch, and inspector tab events refresh the field display for the open
' item. The views drop-downs are rebuilt by ListAllViewsInDropDownRibbon each time they are
' created, and every entry routes to ExecuteView. ExecuteView applies the view and stores its
' caption in SelectedViewID, which GetSelectedViewImage compares against to put the AcceptTask
' check image on the current entry. Most handlers send failures, with Erl and a location string,
' to subGlobalErrorHandler.
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports PeldeNor.PersonalTimeSheetCommon
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class AddinModule

    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Classifies a message class by substring search with InStr, so a derived class such as
    ''' "IPM.TASK.X" also counts as a task. Once Resume Next is set, failures in the test no longer
    ''' jump to L1, and Err.Clear discards any error that was raised.
    ''' </summary>
    Public Function IsSupportedTimeSheetItems(ByVal strMsgClass As String) As Boolean
10:     On Error GoTo L1

20:     Dim blnRet As Boolean = False
30:     On Error Resume Next
40:     If InStr(strMsgClass, "IPM.TASK") > 0 Or
            InStr(strMsgClass, "IPM.APPOINTMENT") > 0 Or
            InStr(strMsgClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
50:         blnRet = True
60:     End If
70:     Err.Clear()
80:     Return blnRet
90:     Exit Function

L1:
100:    subGlobalErrorHandler(Err, Erl, "Main.IsSupportedTimeSheetItems", "")
        ' After logging, the item is treated as unsupported.
        Return False

    End Function

#Region "Common"

    ''' <summary>
    ''' Treats the ribbon control's context as an Inspector and writes text into the field
    ''' strFieldName of its current item through TagProjectToItem. If the context is not an
    ''' Inspector, CType throws and control passes to L0. A missing item is skipped without error.
    ''' </summary>
    Private Sub TagTimeSheetFieldValueToItem(Control As IRibbonControl, strFieldName As String, text As String)

10:     On Error GoTo L0

        ' strFieldName: field to tag text to
20:     Dim objInsp As Outlook.Inspector = CType(Control.Context, Outlook.Inspector)
30:     If objInsp IsNot Nothing Then
40:         Dim objItem = objInsp.CurrentItem
50:         If objItem IsNot Nothing Then
60:             TagProjectToItem(objItem, strFieldName, text, True)
70:         End If
80:         objItem = Nothing
90:     End If

100:    objInsp = Nothing
110:    Exit Sub
' Errors are logged and not rethrown, so the ribbon callback always returns normally.
L0:
120:    subGlobalErrorHandler(Err, Erl, "AddinModule.TagTimeSheetFieldValueToItem", "")

    End Sub


    ''' <summary>
    ''' The IC and IT report buttons make the same call with False as the first argument; the ECT
    ''' report button passes True instead.
    ''' </summary>
    Private Sub cmdReportIC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReportIC.OnClick
        ReportItemsToDB(False, Nothing)

    End Sub

    Private Sub cmdReportIT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReportIT.OnClick
        ReportItemsToDB(False, Nothing)

    End Sub

    ''' <summary>
    ''' The IC and IT withdraw buttons share this call with identical arguments.
    ''' </summary>
    Private Sub cmdWithdrawReportIC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdWithdrawReportIC.OnClick
        WithdrawReportFromDB(False, False, Nothing)

    End Sub

    Private Sub cmdWithdrawReportIT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdWithdrawReportIT.OnClick
        WithdrawReportFromDB(False, False, Nothing)

    End Sub

    ''' <summary>
    ''' The license check comes first, so nothing changes without a license. ShowStaticFields runs
    ''' before the active inspector's toolbar is refreshed, so the refresh sees the new field state;
    ''' subSelectionChange(True) then runs last.
    ''' </summary>
    Private Sub cmdStaticFieldsIC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdStaticFieldsIC.OnClick
        On Error GoTo L0

        ' A failed license check returns silently, without logging.
        If Not subGetLicense() Then Exit Sub

10:     ShowStaticFields(False)
20:     RefreshInspectorToolbar(oua.ActiveInspector)
30:     subSelectionChange(True)

50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "Toolbar.cmdStaticFieldsIC_OnClick", "")


    End Sub

    Private Sub cmdStaticFieldsIT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdStaticFieldsIT.OnClick
        On Error GoTo L0
        ' Resume Next replaces the L0 handler set on the previous line, so failures below are
        ' neither logged nor allowed to stop the later steps. Err.Clear then discards any pending
        ' error. The IC twin logs its failures instead.
        On Error Resume Next

        If Not subGetLicense() Then Exit Sub

10:     ShowStaticFields(False)
20:     RefreshInspectorToolbar(oua.ActiveInspector)
30:     subSelectionChange(True)
        Err.Clear()
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "Toolbar.cmdStaticFieldsIT_OnClick", "")


    End Sub

    ''' <summary>
    ''' Reacts only when PropertyType is 0 and passes the context's current item, late bound, to
    ''' ShowFieldsInspector so the tab shows that item's fields. All other property types are
    ''' ignored.
    ''' </summary>
    Private Sub objTTSInspectorCalRibbonTab_PropertyChanging(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles objPTOInspectorCalRibbonTab.PropertyChanging
10:     On Error GoTo L0

20:     If e.PropertyType = 0 Then
30:         ShowFieldsInspector(e.Context.currentitem)
            ' Here you can write the ChangeProperty event handling code. 
            ' Values of PropertyType:
            ' ADXRibbonControlPropertyType_Visible            0
40:     End If
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "Toolbar.objTTSInspectorCalRibbonTab_PropertyChanging", "")

    End Sub

    ''' <summary>
    ''' Same behaviour as the calendar tab handler, attached to the task inspector tab.
    ''' </summary>
    Private Sub objTTSInspectorTaskRibbonTab_PropertyChanging(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles objPTOInspectorTaskRibbonTab.PropertyChanging
10:     On Error GoTo L0

20:     If e.PropertyType = 0 Then
30:         ShowFieldsInspector(e.Context.currentitem)
            ' Here you can write the ChangeProperty event handling code. 
            ' Values of PropertyType:
            ' ADXRibbonControlPropertyType_Visible            0
40:     End If
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "Toolbar.objTTSInspectorTaskRibbonTab_PropertyChanging", "")

    End Sub

#End Region

    ''' <summary>
    ''' Command-bar counterpart of ExecuteView. A ControlTag containing "cmdDefinedView" loads the
    ''' named view through mViews.LoadView on the current folder. Any other tag sets the explorer's
    ''' CurrentView by caption. The explorer is held as Object, so these calls are late bound.
    ''' </summary>
    Private Sub ExecuteViewCommandBar(sender As Object)
10:     On Error GoTo L0

20:     Dim btn As ADXCommandBarButton = CType(Sender, ADXCommandBarButton)

30:     Dim objExp As Object = Nothing
40:     objExp = oua.ActiveExplorer

50:     If InStr(btn.ControlTag, "cmdDefinedView") > 0 Then
60:         With objExp
                mViews.LoadView(.CurrentFolder, btn.Caption)
            End With
70:     Else
80:         objExp.CurrentView = btn.Caption
90:     End If

        ' The caption is recorded so GetSelectedViewImage marks this view the next time the menus
        ' are built.
        SelectedViewID = btn.Caption
100:    objExp = Nothing

110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err, Erl, "Addin.ExecuteView", "")

    End Sub

    ''' <summary>
    ''' Ribbon click handler shared by every views menu entry. An Id containing "cmdDefinedView"
    ''' (one of the fixed buttons) goes to mViews.LoadView, and any other Id sets CurrentView by
    ''' caption. It then clears the images of dnViewsEC's entries, checks the clicked button, stores
    ''' the caption in SelectedViewID and invalidates three menus. Their OnCreate handlers rebuild
    ''' those menus with images taken from SelectedViewID.
    ''' </summary>
    Private Sub ExecuteView(ByVal sender As System.Object, ByVal control As IRibbonControl, ByVal pressed As Boolean)
10:     On Error GoTo L0


20:     Dim btn As ADXRibbonButton = CType(sender, ADXRibbonButton)

30:     Dim objExp As Object = Nothing
40:     objExp = oua.ActiveExplorer
50:     Dim f As Outlook.MAPIFolder = objExp.CurrentFolder
60:     If f Is Nothing Then
            ' With no current folder there is nowhere to apply a view, so the click does nothing.
            Exit Sub
        End If

70:     If btn IsNot Nothing Then

80:         Dim strView As String = btn.Caption

90:         If InStr(btn.Id, "cmdDefinedView") > 0 Then
100:            mViews.LoadView(f, strView)
110:        Else
120:            objExp.CurrentView = strView
130:        End If
140:
150:        If dnViewsEC.Controls.Count > 0 Then
                ' Typed as Object so that ImageMso can be set late bound on any entry; separators
                ' are skipped.
                Dim itm As Object
160:            For Each itm In dnViewsEC.Controls
170:                If Not TypeOf itm Is ADXRibbonMenuSeparator Then
180:                    itm.ImageMso = ""
190:                End If
200:            Next
210:        End If
220:        btn.ImageMso = "AcceptTask"
            SelectedViewID = strView

230:        dnViewsEC.Invalidate()
240:        dnViewsECT.Invalidate()
250:        dnViewsECC.Invalidate()

260:    End If

270:    f = Nothing
280:    If intOutlookVersion > 14 Then
            ' The explorer reference is released explicitly only when intOutlookVersion is above
            ' 14.
            ReleaseCOM(objExp)
        End If
290:    objExp = Nothing

300:    Exit Sub
L0:
310:    subGlobalErrorHandler(Err, Erl, "Addin.ExecuteView", "")
    End Sub

    ''' <summary>
    ''' Rebuilds a views menu from scratch, and only for folders whose default item is an
    ''' appointment or a task. It adds 14 fixed entries with Ids "cmdDefinedView1" to
    ''' "cmdDefinedView14" plus strVariant, so ExecuteView sends them to LoadView. Project and
    ''' activity captions come from mViews.GetActualViewName. After a separator, views not in
    ''' objViewList.dicList are passed to DeleteOrphanedViews. Those still present get Ids built
    ''' from strName and a counter, e.g. "cmdPTORibbonButtonViewsEEC3" for the third, which
    ''' ExecuteView applies by CurrentView.
    ''' </summary>
    Private Sub ListAllViewsInDropDownRibbon(e As ADXRibbonCreateMenuEventArgs, strName As String, blnAppointmentFolder As Boolean, strVariant As String)
10:     On Error GoTo L0

20:     Dim objView As Outlook.View = Nothing
30:     Dim intView As Integer = 0
40:     Dim objFolder As Outlook.MAPIFolder = Nothing
50:     Dim btnCmd As ADXRibbonButton = Nothing
60:     Dim blnTasklist As Boolean = False
70:     Dim objExp As Outlook.Explorer = Nothing

80:     Dim btnReportedID As ADXRibbonButton = New ADXRibbonButton
90:     Dim btnReportedState As ADXRibbonButton = New ADXRibbonButton

100:    Dim btnProj As ADXRibbonButton = New ADXRibbonButton
110:    Dim btnProj1 As ADXRibbonButton = New ADXRibbonButton
120:    Dim btnAct1 As ADXRibbonButton = New ADXRibbonButton
130:    Dim btnReportedDate1 As ADXRibbonButton = New ADXRibbonButton
140:    Dim btnDueDate2 As ADXRibbonButton = New ADXRibbonButton

150:    Dim btnFilterWOProj As ADXRibbonButton = New ADXRibbonButton
160:    Dim btnFilterWOAct As ADXRibbonButton = New ADXRibbonButton
170:    Dim btnFilterWOProjAct As ADXRibbonButton = New ADXRibbonButton

180:    Dim btnReportedItemsActive As ADXRibbonButton = New ADXRibbonButton
190:    Dim btnUnreportedItemsActive As ADXRibbonButton = New ADXRibbonButton
200:    Dim btnReportedItemsActiveCal As ADXRibbonButton = New ADXRibbonButton
210:    Dim btnUnreportedItemsActiveCal As ADXRibbonButton = New ADXRibbonButton

220:    Dim sepTemp1 As ADXRibbonMenuSeparator = New ADXRibbonMenuSeparator

230:    e.Clear()

240:    On Error Resume Next
250:    objExp = oua.ActiveExplorer
260:    objFolder = objExp.CurrentFolder
270:    If objFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Or objFolder.DefaultItemType = Outlook.OlItemType.olTaskItem Then
280:        blnTasklist = True
290:    End If


300:    If blnTasklist = False Then Exit Sub

310:    Err.Clear()

320:    On Error GoTo L0

330:    If objFolder IsNot Nothing Then


340:        With btnReportedID
350:            .Id = "cmdDefinedView1" & strVariant

360:            .ImageMso = GetSelectedViewImage("Reported ID")

370:            .Caption = "Reported ID"
380:            AddHandler btnReportedID.OnClick, AddressOf ExecuteView

390:            e.AddControl(btnReportedID)

400:        End With

410:        With btnReportedState
420:            .Id = "cmdDefinedView2" & strVariant
430:            .ImageMso = GetSelectedViewImage("Reported State")
440:            .Caption = "Reported State"
450:            AddHandler btnReportedState.OnClick, AddressOf ExecuteView
460:            e.AddControl(btnReportedState)

470:        End With

480:        With btnProj1
490:            .Id = "cmdDefinedView3" & strVariant
500:            .ImageMso = GetSelectedViewImage(mViews.GetActualViewName("[PROJECT] and [ACTIVITY]"))
510:            .Caption = mViews.GetActualViewName("[PROJECT] and [ACTIVITY]")
520:            AddHandler btnProj1.OnClick, AddressOf ExecuteView
530:            e.AddControl(btnProj1)

540:        End With

550:        With btnProj
560:            .Id = "cmdDefinedView4" & strVariant
570:            .ImageMso = GetSelectedViewImage(mViews.GetActualViewName("[PROJECT]"))
580:            .Caption = mViews.GetActualViewName("[PROJECT]")
590:            AddHandler btnProj.OnClick, AddressOf ExecuteView
600:            e.AddControl(btnProj)

610:        End With

620:        With btnAct1
630:            .Id = "cmdDefinedView5" & strVariant
640:            .ImageMso = GetSelectedViewImage(mViews.GetActualViewName("[ACTIVITY]"))
650:            .Caption = mViews.GetActualViewName("[ACTIVITY]")
660:            AddHandler btnAct1.OnClick, AddressOf ExecuteView
670:            e.AddControl(btnAct1)
680:        End With

690:        With btnReportedDate1
700:            .Id = "cmdDefinedView6" & strVariant
710:            .ImageMso = GetSelectedViewImage("Reported Date (Filtered)")
720:            .Caption = "Reported Date (Filtered)"
730:            AddHandler btnReportedDate1.OnClick, AddressOf ExecuteView
740:            e.AddControl(btnReportedDate1)
750:        End With

760:        With btnDueDate2
770:            .Id = "cmdDefinedView7" & strVariant
780:            .ImageMso = GetSelectedViewImage("Due Date")
790:            .Caption = "Due Date"
800:            AddHandler btnDueDate2.OnClick, AddressOf ExecuteView
810:            e.AddControl(btnDueDate2)
820:        End With

830:        With btnFilterWOProj
840:            .Id = "cmdDefinedView8" & strVariant
850:            .ImageMso = GetSelectedViewImage(mViews.GetActualViewName("Items without [PROJECT] (Filtered)"))
860:            .Caption = mViews.GetActualViewName("Items without [PROJECT] (Filtered)")
870:            AddHandler btnFilterWOProj.OnClick, AddressOf ExecuteView
880:            e.AddControl(btnFilterWOProj)
890:        End With

900:        With btnFilterWOAct
910:            .Id = "cmdDefinedView9" & strVariant
920:            .ImageMso = GetSelectedViewImage(mViews.GetActualViewName("Items without [ACTIVITY] (Filtered)"))
930:            .Caption = mViews.GetActualViewName("Items without [ACTIVITY] (Filtered)")
940:            AddHandler btnFilterWOAct.OnClick, AddressOf ExecuteView
950:            e.AddControl(btnFilterWOAct)
960:        End With

970:        With btnFilterWOProjAct
980:            .Id = "cmdDefinedView10" & strVariant
990:            .ImageMso = GetSelectedViewImage(mViews.GetActualViewName("Items without [PROJECT] and [ACTIVITY] (Filtered)"))
1000:           .Caption = mViews.GetActualViewName("Items without [PROJECT] and [ACTIVITY] (Filtered)")
1010:           AddHandler btnFilterWOProjAct.OnClick, AddressOf ExecuteView
1020:           e.AddControl(btnFilterWOProjAct)
1030:       End With

1040:       With btnReportedItemsActive
1050:           .Id = "cmdDefinedView11" & strVariant
1060:           .ImageMso = GetSelectedViewImage("Reported Items (Filtered)")
1070:           .Caption = "Reported Items (Filtered)"
1080:           AddHandler btnReportedItemsActive.OnClick, AddressOf ExecuteView
1090:           e.AddControl(btnReportedItemsActive)
1100:       End With

1110:       With btnUnreportedItemsActive
1120:           .Id = "cmdDefinedView12" & strVariant
1130:           .ImageMso = GetSelectedViewImage("Unreported Items (Filtered)")
1140:           .Caption = "Unreported Items (Filtered)"
1150:           AddHandler btnUnreportedItemsActive.OnClick, AddressOf ExecuteView
1160:           e.AddControl(btnUnreportedItemsActive)
1170:       End With

1180:       With btnReportedItemsActiveCal
1190:           .Id = "cmdDefinedView13" & strVariant
1200:           .ImageMso = GetSelectedViewImage("Calendar view of Reported Items (Filtered)")
1210:           .Caption = "Calendar view of Reported Items (Filtered)"
1220:           AddHandler btnReportedItemsActiveCal.OnClick, AddressOf ExecuteView
1230:           e.AddControl(btnReportedItemsActiveCal)
1240:       End With


1250:       With btnUnreportedItemsActiveCal
1260:           .Id = "cmdDefinedView14" & strVariant
1270:           .ImageMso = GetSelectedViewImage("Calendar view of Unreported Items (Filtered)")
1280:           .Caption = "Calendar view of Unreported Items (Filtered)"
1290:           AddHandler btnUnreportedItemsActiveCal.OnClick, AddressOf ExecuteView
1300:           e.AddControl(btnUnreportedItemsActiveCal)
1310:       End With

1320:       With sepTemp1
1330:           .Id = "cmdSep1234" & strVariant
1340:           e.AddControl(sepTemp1)
1350:       End With

            'delete all personal views created by us once in a while
1360:       For Each objView In objFolder.Views
1370:           If Not objViewList.dicList.ContainsKey(objView.Name) Then
1380:               mViews.DeleteOrphanedViews(objFolder, objView.Name)
1390:           End If
1400:       Next

1410:       For Each objView In objFolder.Views
1420:           If Not objViewList.dicList.ContainsKey(objView.Name) Then


1430:               intView = intView + 1
1440:               btnCmd = New ADXRibbonButton
1450:               With btnCmd
1460:                   .Id = strName & intView
1470:                   .ImageMso = GetSelectedViewImage(objView.Name)
1480:                   .Caption = objView.Name
1490:                   AddHandler btnCmd.OnClick, AddressOf ExecuteView
1500:                   e.AddControl(btnCmd)
1510:               End With
                End If
1520:       Next

1530:       objView = Nothing
1540:   End If

1550:   objFolder = Nothing
1560:   If intOutlookVersion > 14 Then
            ' Mirrors the release rule used in ExecuteView.
            ReleaseCOM(objExp)
        End If
1570:   objExp = Nothing

1580:   Exit Sub
' Only failures after the folder check reach this point. Earlier ones fall under Resume Next,
' where a missing explorer or folder leaves blnTasklist False and the menu, already emptied by
' e.Clear, stays empty.
L0:
1590:   subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllViewsInDropDownRibbon", "")

    End Sub


    ''' <summary>
    ''' Each views menu passes its own strVariant suffix ("EC", "ECT", "ECC", "ET"), so fixed button
    ''' Ids stay unique across menus, as the ribbon requires. Resume Next keeps a menu build from
    ''' raising an error to Outlook.
    ''' </summary>
    Private Sub dnViewsEC_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnViewsEC.OnCreate
        On Error Resume Next
10:     ListAllViewsInDropDownRibbon(e, "cmdPTORibbonButtonViewsEEC", True, "EC")

    End Sub

    ''' <summary>
    ''' Returns "AcceptTask" only for an exact match with a non-empty SelectedViewID. For example,
    ''' with SelectedViewID "Due Date", only the Due Date entry is checked. Before any view is
    ''' chosen, every entry gets "".
    ''' </summary>
    Public Function GetSelectedViewImage(ViewName As String) As String
10:     On Error GoTo L0

20:     If ViewName = SelectedViewID And SelectedViewID <> "" Then
30:         Return "AcceptTask"
40:     Else
50:         Return ""
60:     End If

70:     Exit Function
' After logging, the function ends without a Return, so the caller receives Nothing.
L0:
80:     subGlobalErrorHandler(Err, Erl, "Addin.GetSelectedViewImage", "")

    End Function

    Private Sub dnViewsECT_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnViewsECT.OnCreate
        On Error Resume Next
10:     ListAllViewsInDropDownRibbon(e, "cmdPTORibbonButtonViewsEECT", True, "ECT")

    End Sub

    Private Sub dnViewsECC_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnViewsECC.OnCreate
        On Error Resume Next
10:     ListAllViewsInDropDownRibbon(e, "cmdPTORibbonButtonViewsEECC", True, "ECC")

    End Sub


    Private Sub dnViewsET_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnViewsET.OnCreate
        On Error Resume Next
10:     ListAllViewsInDropDownRibbon(e, "cmdPTORibbonButtonViewsEET", False, "ET")

    End Sub


    ''' <summary>
    ''' Publishes the selected items in one batch. Resume Next hides any failure, as in the ET twin;
    ''' the ECT batch button has no such guard.
    ''' </summary>
    Private Sub cmdReportBatchEC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReportBatchEC.OnClick
        On Error Resume Next
10:     PublishItemsToSharePointBatch(ePublishDuration.SelectedItems)

    End Sub


    Private Sub cmdReportECT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        ReportItemsToDB(True, Nothing)

    End Sub


    Private Sub cmdReportBatchET_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReportBatchET.OnClick
        On Error Resume Next
10:     PublishItemsToSharePointBatch(ePublishDuration.SelectedItems)

    End Sub

    ''' <summary>
    ''' Wired to cmdReportECT through Handles. It passes True where the IC and IT report buttons
    ''' pass False.
    ''' </summary>
    Private Sub cmdReportECT_OnClick_1(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReportECT.OnClick
        ReportItemsToDB(True, Nothing)
    End Sub

    ''' <summary>
    ''' Same batch publish of selected items, without error suppression.
    ''' </summary>
    Private Sub cmdReportBatchECT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReportBatchECT.OnClick
        PublishItemsToSharePointBatch(ePublishDuration.SelectedItems)

    End Sub

    ''' <summary>
    ''' Each publish button here chooses the items by period (today, yesterday, this or last week,
    ''' this month) through an ePublishDuration value; PublishItemsToSharePointBatch does the work.
    ''' </summary>
    Private Sub cmdPublishTodayECT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdPublishTodayECT.OnClick
        PublishItemsToSharePointBatch(ePublishDuration.Today)

    End Sub

    Private Sub cmdPublishYesterdayECT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdPublishYesterdayECT.OnClick
        PublishItemsToSharePointBatch(ePublishDuration.Yesterday)

    End Sub

    Private Sub cmdPublishThisWeekECT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdPublishThisWeekECT.OnClick
        PublishItemsToSharePointBatch(ePublishDuration.ThisWeek)

    End Sub

    Private Sub cmdPublishLastWeekECT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdPublishLastWeekECT.OnClick
        PublishItemsToSharePointBatch(ePublishDuration.LastWeek)

    End Sub

    Private Sub cmdPublishThisMonthECT_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdPublishThisMonthECT.OnClick
        PublishItemsToSharePointBatch(ePublishDuration.ThisMonth)

    End Sub


End Class
