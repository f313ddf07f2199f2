' Wires the add-in's ribbon buttons and dropdown menus to shared modules. Click handlers forward
' to mActions for reporting, withdrawing and batch publishing, and the publish period is chosen
' through an ePublishDuration value. The view dropdowns are rebuilt by
' ListAllViewsInDropDownRibbon whenever the ribbon raises their OnCreate, and ExecuteView handles
' a click on any entry they hold. The current selection lives in mMain.SelectedViewID and the
' SelectedLayOutID fields, and the Get...Image functions read it to put the AcceptTask icon on the
' current choice. For that mark to move, ExecuteView must store the new value and invalidate the
' menus; numbered statements report failures to subGlobalErrorHandler.
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports Microsoft.Office.Interop
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.TeamTimeSheetCommonSP.mOutlookCode
Imports PeldeNor.TeamTimeSheetCommonSP


Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    '//Global variables

#Region "Main Toolbar ribbon Functions"
    '//Toolbar Calendar and explorer Layout
    Private Sub cmdReportIT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportIT.OnClick
        ' Passes False as the first argument, while the report buttons on the extended and
        ' command-bar menus pass True; every report handler here passes Nothing as the second
        ' argument.
        mActions.ReportItemsToDB(False, Nothing)
    End Sub
    Private Sub cmdWithdrawReportIC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportIC.OnClick
        ' The calendar and task withdraw buttons pass identical arguments, so both reach mActions
        ' through the same call.
        mActions.WithdrawReportFromDB(False, False, Nothing)
    End Sub
    Private Sub cmdWithdrawReportIT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdWithdrawReportIT.OnClick
        mActions.WithdrawReportFromDB(False, False, Nothing)
    End Sub
    Private Sub cmdStaticFieldsIC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsIC.OnClick
        mActions.ShowStaticFields(False)
        ' The inspector toolbar refresh and the selection-change pass run after ShowStaticFields,
        ' so both read whatever state that call left; running them first would show the previous
        ' state.
        RefreshInspectorToolbar(oua.ActiveInspector)
        subSelectionChange(True)
    End Sub
    Private Sub cmdStaticFieldsIT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdStaticFieldsIT.OnClick
        ' Task variant of the button above, with the same three steps in the same order.
        mActions.ShowStaticFields(False)
        RefreshInspectorToolbar(oua.ActiveInspector)
        subSelectionChange(True)
    End Sub
    '//Toolbar Inspector Ribbon Calendar and Task
    Private Sub objTTSInspectorCalRibbonTab_PropertyChanging(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles objTTSInspectorCalRibbonTab.PropertyChanging
10:     On Error GoTo errHandler
20:     If e.PropertyType = ADXRibbonControlPropertyType.Enabled Then
30:         ShowFieldsInspector(e.Context.currentitem)
40:     End If

50:     Exit Sub
' The handler above calls ShowFieldsInspector with the item read late-bound from the ribbon
' context, and only when the ribbon is changing the tab's Enabled property. A failure in either
' step lands here, and Erl() passes the numeric label of the failing statement together with this
' routine's name.
errHandler:
60:     subGlobalErrorHandler(Err, Erl(), "Toolbar.objTTSInspectorCalRibbonTab_PropertyChanging", "")
    End Sub
    ''' <summary>
    ''' Mirrors the calendar tab handler for the task inspector tab, so the item's fields are shown
    ''' when that tab's Enabled property is about to change.
    ''' </summary>
    Private Sub objTTSInspectorTaskRibbonTab_PropertyChanging(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles objTTSInspectorTaskRibbonTab.PropertyChanging
10:     On Error GoTo errHandler
20:     If e.PropertyType = ADXRibbonControlPropertyType.Enabled Then
30:         ShowFieldsInspector(e.Context.currentitem)
40:     End If

50:     Exit Sub
errHandler:
60:     subGlobalErrorHandler(Err, Erl(), "Toolbar.objTTSInspectorTaskRibbonTab_PropertyChanging", "")
    End Sub
#End Region
#Region "Dropdown menu Views calendar ribbon"
    ''' <summary>
    ''' Shared click handler for every entry that ListAllViewsInDropDownRibbon adds, where the
    ''' caption doubles as the view name. Ids containing cmdDefinedView belong to the fourteen fixed
    ''' entries, such as cmdDefinedView3ECT, and go through mViews.LoadView. Folder views listed by
    ''' name, with Ids such as cmdTTSRibbonButtonViewsEEC2, are applied by assigning the name to the
    ''' explorer's CurrentView.
    ''' </summary>
    Private Sub ExecuteView(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
10:     On Error GoTo errHandler
20:     Dim oCurrentView As AddinExpress.MSO.ADXRibbonButton = sender
        ' Taken from the active explorer; when it is Nothing the click returns before any
        ' selection state or image changes.
        Dim objFolder As Outlook.MAPIFolder
30:     objFolder = oua.ActiveExplorer.CurrentFolder
40:     If objFolder Is Nothing Then Exit Sub
50:     If Not oCurrentView Is Nothing Then
            ' The caption, not the Id, is loaded and stored, so menus listing the same view with
            ' different Id suffixes share one selection.
            Dim viewName As String
60:         viewName = oCurrentView.Caption
70:         If InStr(oCurrentView.Id, "cmdDefinedView") > 0 Then
80:             mViews.LoadView(objFolder, viewName)
90:         Else
100:            oua.ActiveExplorer.CurrentView = viewName
110:        End If
120:
130:        If dnViewsEC.Controls.Count > 0 Then
                ' Declared late-bound so ImageMso can be cleared on any control in the menu;
                ' separators are skipped. Only dnViewsEC's controls are cleared here, and the
                ' other menus get their marks from GetSelectedViewImage when their content is
                ' built again.
                Dim c As Object
140:            For Each c In dnViewsEC.Controls
150:                If Not TypeOf c Is AddinExpress.MSO.ADXRibbonMenuSeparator Then
160:                    c.ImageMso = ""
170:                End If
180:            Next
190:        End If

200:        oCurrentView.ImageMso = "AcceptTask"
            ' Stored before invalidating so that, when the three menus rebuild,
            ' GetSelectedViewImage marks this caption. For example, clicking Due Date stores Due
            ' Date, and on the next build only that entry gets AcceptTask.
            mMain.SelectedViewID = viewName
210:        Me.dnViewsEC.Invalidate()
220:        Me.dnViewsECT.Invalidate()
230:        Me.dnViewsECC.Invalidate()
240:    End If

250:    Exit Sub
' Failures from the folder lookup, the view switch or the image updates end here, and whatever
' steps already ran are left in place.
errHandler:
260:    subGlobalErrorHandler(Err, Erl(), "Addin.ExecuteView", "")
    End Sub

    ''' <summary>
    ''' Rebuilds a view dropdown on each OnCreate: e.Clear() empties it, and entries are added only
    ''' for appointment or task folders. It adds fourteen fixed entries, then a separator, then one
    ''' entry per folder view not found in mViews.objViewList.dicList. Views missing from the
    ''' dictionary are first passed to mViews.DeleteOrphanedViews, and a second pass lists any that
    ''' remain. Each image comes from GetSelectedViewImage called with the caption text, so the mark
    ''' matches what ExecuteView stores.
    ''' </summary>
    Private Sub ListAllViewsInDropDownRibbon(ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByVal blnAppointmentFolder As Boolean, ByVal strVariant As String)
10:     On Error GoTo errHandler
20:     Dim o As Outlook.View = Nothing
30:     Dim nCounter As Integer = 0
40:     Dim objFolder As Outlook.MAPIFolder
50:     Dim oRibbonButton As AddinExpress.MSO.ADXRibbonButton = Nothing
60:     Dim bolFolderItemType As Boolean = False
70:     Dim oRibbonSelectedView1 As New AddinExpress.MSO.ADXRibbonButton
80:     Dim oRibbonSelectedView2 As New AddinExpress.MSO.ADXRibbonButton
90:     Dim oRibbonSelectedView3 As New AddinExpress.MSO.ADXRibbonButton
100:    Dim oRibbonSelectedView4 As New AddinExpress.MSO.ADXRibbonButton
110:    Dim oRibbonSelectedView5 As New AddinExpress.MSO.ADXRibbonButton
120:    Dim oRibbonSelectedView6 As New AddinExpress.MSO.ADXRibbonButton
130:    Dim oRibbonSelectedView7 As New AddinExpress.MSO.ADXRibbonButton
140:    Dim oRibbonSelectedView8 As New AddinExpress.MSO.ADXRibbonButton
150:    Dim oRibbonSelectedView9 As New AddinExpress.MSO.ADXRibbonButton
160:    Dim oRibbonSelectedView10 As New AddinExpress.MSO.ADXRibbonButton
170:    Dim oRibbonSelectedView11 As New AddinExpress.MSO.ADXRibbonButton
180:    Dim oRibbonSelectedView12 As New AddinExpress.MSO.ADXRibbonButton
190:    Dim oRibbonSelectedView13 As New AddinExpress.MSO.ADXRibbonButton
200:    Dim oRibbonSelectedView14 As New AddinExpress.MSO.ADXRibbonButton
210:    Dim oSep As New AddinExpress.MSO.ADXRibbonMenuSeparator

220:    e.Clear()

        '//Make sure the folder is an appointment folder and not the Invitation Folder
230:    On Error Resume Next
240:    objFolder = oua.ActiveExplorer.CurrentFolder
250:    If objFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Or objFolder.DefaultItemType = Outlook.OlItemType.olTaskItem Then
260:        bolFolderItemType = True
270:    End If

280:    If bolFolderItemType = False Then Exit Sub

290:    Err.Clear()
300:    On Error GoTo errHandler
310:    If objFolder IsNot Nothing Then
320:        oRibbonSelectedView1.Id = "cmdDefinedView1" & strVariant
330:        oRibbonSelectedView1.ImageMso = GetSelectedViewImage("Reported ID")
340:        oRibbonSelectedView1.Caption = "Reported ID"
350:        AddHandler oRibbonSelectedView1.OnClick, AddressOf Me.ExecuteView
360:        e.AddControl(oRibbonSelectedView1)

390:        oRibbonSelectedView2.Id = "cmdDefinedView2" & strVariant
400:        oRibbonSelectedView2.ImageMso = GetSelectedViewImage("Reported State")
410:        oRibbonSelectedView2.Caption = "Reported State"
420:        AddHandler oRibbonSelectedView2.OnClick, AddressOf Me.ExecuteView
430:        e.AddControl(oRibbonSelectedView2)

460:        oRibbonSelectedView3.Id = "cmdDefinedView3" & strVariant
470:        oRibbonSelectedView3.ImageMso = GetSelectedViewImage(mViews.GetActualViewName("[PROJECT] and [ACTIVITY]"))
480:        oRibbonSelectedView3.Caption = mViews.GetActualViewName("[PROJECT] and [ACTIVITY]")
490:        AddHandler oRibbonSelectedView3.OnClick, AddressOf Me.ExecuteView
500:        e.AddControl(oRibbonSelectedView3)

530:        oRibbonSelectedView4.Id = "cmdDefinedView4" & strVariant
540:        oRibbonSelectedView4.ImageMso = GetSelectedViewImage(mViews.GetActualViewName("[PROJECT]"))
550:        oRibbonSelectedView4.Caption = mViews.GetActualViewName("[PROJECT]")
560:        AddHandler oRibbonSelectedView4.OnClick, AddressOf Me.ExecuteView
570:        e.AddControl(oRibbonSelectedView4)

600:        oRibbonSelectedView5.Id = "cmdDefinedView5" & strVariant
610:        oRibbonSelectedView5.ImageMso = GetSelectedViewImage(mViews.GetActualViewName("[ACTIVITY]"))
620:        oRibbonSelectedView5.Caption = mViews.GetActualViewName("[ACTIVITY]")
630:        AddHandler oRibbonSelectedView5.OnClick, AddressOf Me.ExecuteView
640:        e.AddControl(oRibbonSelectedView5)

670:        oRibbonSelectedView6.Id = "cmdDefinedView6" & strVariant
680:        oRibbonSelectedView6.ImageMso = GetSelectedViewImage("Reported Date (Filtered)")
690:        oRibbonSelectedView6.Caption = "Reported Date (Filtered)"
700:        AddHandler oRibbonSelectedView6.OnClick, AddressOf Me.ExecuteView
710:        e.AddControl(oRibbonSelectedView6)

740:        oRibbonSelectedView7.Id = "cmdDefinedView7" & strVariant
750:        oRibbonSelectedView7.ImageMso = GetSelectedViewImage("Due Date")
760:        oRibbonSelectedView7.Caption = "Due Date"
770:        AddHandler oRibbonSelectedView7.OnClick, AddressOf Me.ExecuteView
780:        e.AddControl(oRibbonSelectedView7)

810:        oRibbonSelectedView8.Id = "cmdDefinedView8" & strVariant
820:        oRibbonSelectedView8.ImageMso = GetSelectedViewImage(mViews.GetActualViewName("Items without [PROJECT] (Filtered)"))
830:        oRibbonSelectedView8.Caption = mViews.GetActualViewName("Items without [PROJECT] (Filtered)")
840:        AddHandler oRibbonSelectedView8.OnClick, AddressOf Me.ExecuteView
850:        e.AddControl(oRibbonSelectedView8)

880:        oRibbonSelectedView9.Id = "cmdDefinedView9" & strVariant
890:        oRibbonSelectedView9.ImageMso = GetSelectedViewImage(mViews.GetActualViewName("Items without [ACTIVITY] (Filtered)"))
900:        oRibbonSelectedView9.Caption = mViews.GetActualViewName("Items without [ACTIVITY] (Filtered)")
910:        AddHandler oRibbonSelectedView9.OnClick, AddressOf Me.ExecuteView
920:        e.AddControl(oRibbonSelectedView9)

950:        oRibbonSelectedView10.Id = "cmdDefinedView10" & strVariant
960:        oRibbonSelectedView10.ImageMso = GetSelectedViewImage(mViews.GetActualViewName("Items without [PROJECT] and [ACTIVITY] (Filtered)"))
970:        oRibbonSelectedView10.Caption = mViews.GetActualViewName("Items without [PROJECT] and [ACTIVITY] (Filtered)")
980:        AddHandler oRibbonSelectedView10.OnClick, AddressOf Me.ExecuteView
990:        e.AddControl(oRibbonSelectedView10)

1020:       oRibbonSelectedView11.Id = "cmdDefinedView11" & strVariant
1030:       oRibbonSelectedView11.ImageMso = GetSelectedViewImage("Reported Items (Filtered)")
1040:       oRibbonSelectedView11.Caption = "Reported Items (Filtered)"
1050:       AddHandler oRibbonSelectedView11.OnClick, AddressOf Me.ExecuteView
1060:       e.AddControl(oRibbonSelectedView11)

1090:       oRibbonSelectedView12.Id = "cmdDefinedView12" & strVariant
1100:       oRibbonSelectedView12.ImageMso = GetSelectedViewImage("Unreported Items (Filtered)")
1110:       oRibbonSelectedView12.Caption = "Unreported Items (Filtered)"
1120:       AddHandler oRibbonSelectedView12.OnClick, AddressOf Me.ExecuteView
1130:       e.AddControl(oRibbonSelectedView12)

1160:       oRibbonSelectedView13.Id = "cmdDefinedView13" & strVariant
1170:       oRibbonSelectedView13.ImageMso = GetSelectedViewImage("Calendar view of Reported Items (Filtered)")
1180:       oRibbonSelectedView13.Caption = "Calendar view of Reported Items (Filtered)"
1190:       AddHandler oRibbonSelectedView13.OnClick, AddressOf Me.ExecuteView
1200:       e.AddControl(oRibbonSelectedView13)

1230:       oRibbonSelectedView14.Id = "cmdDefinedView14" & strVariant
1240:       oRibbonSelectedView14.ImageMso = GetSelectedViewImage("Calendar view of Unreported Items (Filtered)")
1250:       oRibbonSelectedView14.Caption = "Calendar view of Unreported Items (Filtered)"
1260:       AddHandler oRibbonSelectedView14.OnClick, AddressOf Me.ExecuteView
1270:       e.AddControl(oRibbonSelectedView14)

1300:       oSep.Id = "cmdSep1234" & strVariant
1310:       e.AddControl(oSep)

            '// Add all other views
            If Not mViews.objViewList Is Nothing Then
1330:           For Each o In objFolder.Views
1340:               If mViews.objViewList.dicList.ContainsKey(o.Name) = False Then
1350:                   mViews.DeleteOrphanedViews(objFolder, o.Name)
1360:               End If
1370:           Next
1380:           For Each o In objFolder.Views
1390:               If mViews.objViewList.dicList.ContainsKey(o.Name) = False Then
1400:                   nCounter = nCounter + 1
1410:                   oRibbonButton = New AddinExpress.MSO.ADXRibbonButton
1420:                   With oRibbonButton
1430:                       .Id = strName & nCounter
1440:                       .ImageMso = GetSelectedViewImage(o.Name)
1450:                       .Caption = o.Name
                        End With
1460:                   AddHandler oRibbonButton.OnClick, AddressOf Me.ExecuteView
1470:                   e.AddControl(oRibbonButton)
                    End If
1490:           Next
1500:           o = Nothing
            End If

1510:   End If
1520:   objFolder = Nothing
1530:   Exit Sub
' Only errors raised after trapping is restored arrive here; failures while reading the current
' folder and its default item type fall under Resume Next and are not reported.
errHandler:
1540:   subGlobalErrorHandler(Err, Erl(), "Toolbar.Explorer.ListAllViewsInDropDownRibbon", "")
    End Sub

    Private Sub dnViewsEC_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsEC.OnCreate
        ' The prefix and suffix set the Ids: the fixed entries become cmdDefinedView1EC through
        ' cmdDefinedView14EC, and the extra views become cmdTTSRibbonButtonViewsEEC1, EEC2 and so
        ' on, counting from 1. ExecuteView tells the two kinds apart by the cmdDefinedView text.
        ListAllViewsInDropDownRibbon(e, "cmdTTSRibbonButtonViewsEEC", True, "EC")
    End Sub
    ''' <summary>
    ''' Returns AcceptTask only for the caption equal to mMain.SelectedViewID, and the non-empty
    ''' check keeps every entry unmarked before any view has been chosen. If the handler is reached,
    ''' the result stays unassigned and the caller receives Nothing as the image name.
    ''' </summary>
    Public Function GetSelectedViewImage(ByVal ViewName As String) As String
10:     On Error GoTo errHandler

20:     If ViewName = mMain.SelectedViewID And mMain.SelectedViewID <> "" Then
30:         GetSelectedViewImage = "AcceptTask"
40:     Else
50:         GetSelectedViewImage = ""
60:     End If

70:     Exit Function
errHandler:
80:     subGlobalErrorHandler(Err, Erl(), "Addin.GetSelectedViewImage", "")
    End Function
    ''' <summary>
    ''' Compares the layout values, so only the layout stored in SelectedLayOutIDCalendar is
    ''' marked. The three functions below follow the same rule.
    ''' </summary>
    Public Function GetSelectedFormLayOutImageCalendar(ByVal LayOut As AddinExpress.OL.ADXOlExplorerLayout) As String
10:     On Error GoTo errHandler

20:     If LayOut = Me.SelectedLayOutIDCalendar Then
30:         GetSelectedFormLayOutImageCalendar = "AcceptTask"
40:     Else
50:         GetSelectedFormLayOutImageCalendar = ""
60:     End If

70:     Exit Function
errHandler:
80:     subGlobalErrorHandler(Err, Erl(), "Addin.GetSelectedFormLayOutImageCalendar", "")
    End Function
    ''' <summary>
    ''' Reads SelectedLayOutIDTask, which is kept apart from the calendar value, so calendar and
    ''' task explorers each mark their own layout.
    ''' </summary>
    Public Function GetSelectedFormLayOutImageTask(ByVal LayOut As AddinExpress.OL.ADXOlExplorerLayout) As String
10:     On Error GoTo errHandler

20:     If LayOut = Me.SelectedLayOutIDTask Then
30:         GetSelectedFormLayOutImageTask = "AcceptTask"
40:     Else
50:         GetSelectedFormLayOutImageTask = ""
60:     End If

70:     Exit Function
errHandler:
80:     subGlobalErrorHandler(Err, Erl(), "Addin.GetSelectedFormLayOutImageTask", "")
    End Function
    ''' <summary>
    ''' Takes an inspector layout rather than an explorer layout; appointment and task inspectors
    ''' keep separate stored values, read here and in the next function.
    ''' </summary>
    Public Function GetSelectedFormLayOutImageInspectorAppointment(ByVal LayOut As AddinExpress.OL.ADXOlInspectorLayout) As String
10:     On Error GoTo errHandler

20:     If LayOut = Me.SelectedLayOutIDInspectorAppointment Then
30:         GetSelectedFormLayOutImageInspectorAppointment = "AcceptTask"
40:     Else
50:         GetSelectedFormLayOutImageInspectorAppointment = ""
60:     End If

70:     Exit Function
errHandler:
80:     subGlobalErrorHandler(Err, Erl(), "Addin.GetSelectedFormLayOutImageInspectorAppointment", "")
    End Function
    Public Function GetSelectedFormLayOutImageInspectorTask(ByVal LayOut As AddinExpress.OL.ADXOlInspectorLayout) As String
10:     On Error GoTo errHandler

20:     If LayOut = Me.SelectedLayOutIDInspectorTask Then
30:         GetSelectedFormLayOutImageInspectorTask = "AcceptTask"
40:     Else
50:         GetSelectedFormLayOutImageInspectorTask = ""
60:     End If

70:     Exit Function
errHandler:
80:     subGlobalErrorHandler(Err, Erl(), "Addin.GetSelectedFormLayOutImageInspectorTask", "")
    End Function
    Private Sub dnViewsEC_PropertyChanging(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles dnViewsEC.PropertyChanging
    End Sub
#End Region
#Region "Dropdown menu Views task ribbon"
    Private Sub dnViewsECT_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsECT.OnCreate
        ' Same builder with the ECT suffix, so these Ids stay distinct from the calendar menu's
        ' even when both list the same views.
        ListAllViewsInDropDownRibbon(e, "cmdTTSRibbonButtonViewsEECT", True, "ECT")
    End Sub
#End Region
#Region "Dropdown menu views Calendar comandbar"
    Private Sub dnViewsECC_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsECC.OnCreate
        ' ECC suffix; this is one of the three menus that ExecuteView invalidates after a choice.
        ListAllViewsInDropDownRibbon(e, "cmdTTSRibbonButtonViewsEECC", True, "ECC")
    End Sub
#End Region
#Region "DropDown menu View task comandbar"
    Private Sub dnViewsET_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViewsET.OnCreate
        ' Built the same way with the ET suffix; whether entries appear still depends on the
        ' current folder's default item type.
        ListAllViewsInDropDownRibbon(e, "cmdTTSRibbonButtonViewsEET", False, "ET")
    End Sub
#End Region
#Region "Toolbar Extended Latest Calendar items Calendar"
    Private Sub cmdReportBatchEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportBatchEC.OnClick
        ' ecycCalenderEcustom is passed by every batch button on the calendar and task menus,
        ' while the other publish buttons pass the value matching their caption.
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecycCalenderEcustom)
    End Sub
    Private Sub cmdReportBatchET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportBatchET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecycCalenderEcustom)
    End Sub
#End Region
#Region "Toolbar Extended Latest Calendar Task Comandbar"
    Private Sub cmdReportECT_OnClick_1(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportECT.OnClick
        ' Like the other extended-menu report buttons, this one passes True, unlike the main
        ' toolbar button.
        mActions.ReportItemsToDB(True, Nothing)
    End Sub
    Private Sub cmdReportBatchECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportBatchECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecycCalenderEcustom)
    End Sub
    Private Sub cmdPublishTodayECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishTodayECT.OnClick
        ' The task menu offers eight publish buttons, each mapping to one ePublishDuration value
        ' from today to last year.
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpTodayOnly)
    End Sub
    Private Sub cmdPublishYesterdayECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishYesterdayECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpYesterDay)
    End Sub
    Private Sub cmdPublishThisWeekECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisWeekECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpThisWeek)
    End Sub
    Private Sub cmdPublishLastWeekECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastWeekECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpLastWeek)
    End Sub
    Private Sub cmdPublishThisMonthECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisMonthECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpThisMonth)
    End Sub
    Private Sub cmdPublishLastMonthECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastMonthECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpLastMonth)
    End Sub
    Private Sub cmdPublishThisYearECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisYearECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpThisYear)
    End Sub
    Private Sub cmdPublishLastYearECT_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastYearECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpLastYear)
    End Sub
#End Region
#Region "DropdownMenu Command Bar Calendar"
    Private Sub cmdReportECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportECC.OnClick
        mActions.ReportItemsToDB(True, Nothing)
    End Sub
    Private Sub cmdReportBatchECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportBatchECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecycCalenderEcustom)
    End Sub
    Private Sub cmdPublishTodayECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishTodayECC.OnClick
        ' The calendar command-bar menu offers the same eight durations as the task menu.
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpTodayOnly)
    End Sub
    Private Sub cmdPublishYesterdayECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishYesterdayECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpYesterDay)
    End Sub
    Private Sub cmdPublishLastWeekECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastWeekECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpLastWeek)
    End Sub
    Private Sub cmdPublishThisWeekECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisWeekECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpThisWeek)
    End Sub
    Private Sub cmdPublishThisMonthECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisMonthECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpThisMonth)
    End Sub
    Private Sub cmdPublishLastMonthECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastMonthECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpLastMonth)
    End Sub
    Private Sub cmdPublishThisYearECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisYearECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpThisYear)
    End Sub
    Private Sub cmdPublishLastYearECC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastYearECC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpLastYear)
    End Sub

#End Region
#Region "DropdownMenu CommandBar TAsk"
    Private Sub cmdReportEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportEC.OnClick
        ' Sits in this region but passes True like the other extended-menu report buttons.
        mActions.ReportItemsToDB(True, Nothing)
    End Sub
    Private Sub cmdReportET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReportET.OnClick
        mActions.ReportItemsToDB(True, Nothing)
    End Sub
    Private Sub cmdPublishTodayET_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishTodayET.OnClick
        ' This menu has only the today publish entry, compared with the eight entries on the
        ' calendar and task menus.
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpTodayOnly)
    End Sub
#End Region

End Class
