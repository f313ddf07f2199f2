' Connects the ribbon and command-bar buttons of the Outlook add-in to the module's reporting,
' publishing, field-display and view-switching routines. Inspector buttons act on the item open in
' the active inspector, while explorer menus act on the current folder of the active explorer. The
' view menus are rebuilt on demand by ListAllViewsInDropDownRibbon. ExecuteView and
' GetSelectedViewImage share SelectedViewID, so the view last chosen is the one shown with a check
' image the next time a menu is built. Each numbered statement lets the shared error handler
' receive the failing line through Erl.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Globalization

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports AddinExpress.MSO
Imports AddinExpress.OL

Imports PeldeNor.TeamTimeSheetCommon.mOutlookCode
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule


#Region "Ribbon Actions"

    ''' <summary>
    ''' Late-bound, so any object with a CurrentItem property is accepted; if the inspector has no
    ''' current item, nothing is refreshed.
    ''' </summary>
    Private Sub RefreshInspectorToolbar(inspector As Object)
10:     On Error GoTo Error_Handler

        Dim objItem As Object

20:     objItem = inspector.CurrentItem
30:     If Not objItem Is Nothing Then
40:         ShowFieldsInspector(objItem)
50:     End If

60:     Exit Sub

' Any failure, including a Nothing inspector, is passed to subGlobalErrorHandler together with the
' last numbered label reached.
Error_Handler:
70:     Call subGlobalErrorHandler(Err, Erl, "Addin.RefreshInspectorToolbar", "")

    End Sub

    ''' <summary>
    ''' Returns True when the message class contains the task marker, the appointment marker or the
    ''' fixed OLE class string, for example "IPM.Task.Custom" gives False under binary comparison
    ''' because InStr matches case-sensitively by default, while "IPM.TASK" gives True.
    ''' </summary>
    Public Function IsSupportedTimeSheetItems(ByVal strMsgClass As String) As Boolean
        ' Starts as False so that any input not matched, including an empty class name, yields
        ' False.
        Dim mts As Boolean

10:     On Error GoTo Error_Handler

20:     mts = False
30:     On Error Resume Next

40:     If InStr(strMsgClass, "IPM.TASK") > 0 Or InStr(strMsgClass, "IPM.APPOINTMENT") > 0 Or InStr(strMsgClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
50:         mts = True
60:     End If

70:     Err.Clear()

80:     Return mts

90:     Exit Function

' Since On Error Resume Next takes effect before the test, a failing InStr call does not reach
' this handler; the function then returns the current value of mts.
Error_Handler:
100:    Call subGlobalErrorHandler(Err, Erl, "Main.IsSupportedTimeSheetItems", "")

    End Function

#End Region

#Region "Inspector Actions"

    ''' <summary>
    ''' Inspector ribbon controls carry their Inspector in Context, so the field value is written to
    ''' the item that window shows; with no inspector or no current item, nothing is written.
    ''' </summary>
    Private Sub TagTimeSheetFieldValueToItem(Control As IRibbonControl, ByVal strFieldName As String, ByVal text As String)
10:     On Error GoTo Error_Handler
        ' Declared as Outlook.Inspector, so assigning a Context of another type raises an error
        ' that goes to the handler.
        Dim inspector As Outlook.Inspector
        Dim objItem As Object

20:     inspector = Control.Context
30:     If Not inspector Is Nothing Then
40:         objItem = inspector.CurrentItem
50:         If Not objItem Is Nothing Then
60:             TagProjectToItem(objItem, strFieldName, text, True)
70:         End If
80:         objItem = Nothing
90:     End If
100:    inspector = Nothing

110:    Exit Sub

' Reports errors from the context cast or from TagProjectToItem with the last numbered label
' reached.
Error_Handler:
120:    Call subGlobalErrorHandler(Err, Erl, "AddinModule.TagTimeSheetFieldValueToItem", "")

    End Sub

    ''' <summary>
    ''' Inspector report button for the IC ribbon; it passes False and Nothing, the same arguments
    ''' as the IT button.
    ''' </summary>
    Private Sub cmdReportIC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReportIC.OnClick
        ReportItemsToDB(False, Nothing)
    End Sub

    ''' <summary>
    ''' IT counterpart of cmdReportIC_OnClick, with the same call.
    ''' </summary>
    Private Sub cmdReportIT_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReportIT.OnClick
        ReportItemsToDB(False, Nothing)
    End Sub

    ''' <summary>
    ''' Withdraws the report of the current item, with both flags set to False and no item passed.
    ''' </summary>
    Private Sub cmdWithdrawReportIC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdWithdrawReportIC.OnClick
        WithdrawReportFromDB(False, False, Nothing)
    End Sub

    ''' <summary>
    ''' Same withdraw call as the IC button.
    ''' </summary>
    Private Sub cmdWithdrawReportIT_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdWithdrawReportIT.OnClick
        WithdrawReportFromDB(False, False, Nothing)
    End Sub

    ''' <summary>
    ''' Steps run in order: the static-field setting changes first, then the open inspector and the
    ''' explorer selection are redrawn so that both show the new state.
    ''' </summary>
    Private Sub cmdStaticFieldsIC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdStaticFieldsIC.OnClick
10:     On Error GoTo Error_Handler

20:     ShowStaticFields(False)

30:     RefreshInspectorToolbar(oua.ActiveInspector)
40:     subSelectionChange(True)

50:     Exit Sub

' Passing oua.ActiveInspector when no inspector is open can fail inside RefreshInspectorToolbar,
' which reports that failure itself.
Error_Handler:
60:     Call subGlobalErrorHandler(Err, Erl, "Main.cmdStaticFieldsIC_OnClick", "")

    End Sub

    ''' <summary>
    ''' IT counterpart of the IC handler; it does the same three steps but skips errors instead of
    ''' reporting them.
    ''' </summary>
    Private Sub cmdStaticFieldsIT_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdStaticFieldsIT.OnClick
        ' Any statement that fails is skipped and the next one still runs, so the explorer
        ' selection is refreshed even when the inspector refresh fails.
        On Error Resume Next
10:     ShowStaticFields(False)
20:     RefreshInspectorToolbar(oua.ActiveInspector)
30:     subSelectionChange(True)
        ' Clears any error left by the skipped statements so that it does not stay in Err for
        ' later checks.
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The ribbon raises this when it queries a control property; only the Enabled query triggers a
    ''' redraw of the fields for the item in the calendar inspector.
    ''' </summary>
    Private Sub objTTSInspectorCalRibbonTab_PropertyChanging(sender As Object, e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles objTTOInspectorCalRibbonTab.PropertyChanging
10:     On Error GoTo Error_Handler

20:     If e.PropertyType = ADXRibbonControlPropertyType.rcpEnabled Then
30:         ShowFieldsInspector(CObj(e.Context).currentitem)
40:     End If

50:     Exit Sub

' e.Context is read late-bound, so a context without a currentitem member ends here.
Error_Handler:
60:     Call subGlobalErrorHandler(Err, Erl, "Toolbar.objTTSInspectorCalRibbonTab_PropertyChanging", "")

    End Sub

    ''' <summary>
    ''' Task-inspector counterpart of the calendar handler, with the same rule that only the Enabled
    ''' query leads to a redraw.
    ''' </summary>
    Private Sub objTTSInspectorTaskRibbonTab_PropertyChanging(sender As Object, e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles objTTOInspectorTaskRibbonTab.PropertyChanging
10:     On Error GoTo Error_Handler

20:     If e.PropertyType = ADXRibbonControlPropertyType.rcpEnabled Then
30:         ShowFieldsInspector(CObj(e.Context).currentitem)
40:     End If

50:     Exit Sub

' Errors are reported under the task tab handler's own name.
Error_Handler:
60:     Call subGlobalErrorHandler(Err, Erl, "Toolbar.objTTSInspectorTaskRibbonTab_PropertyChanging", "")

    End Sub

#End Region

#Region "Explorer Actions"

    ''' <summary>
    ''' Command-bar path for switching views: a tag containing "cmdDefinedView" loads a predefined
    ''' view through mViews, and any other tag applies the Outlook view whose name equals the
    ''' caption.
    ''' </summary>
    Private Sub ExecuteViewCommandBar(sender As Object)
10:     On Error GoTo Error_Handler

        ' Define a simple CommandBarButton control
20:     Dim cmdbtn As AddinExpress.MSO.ADXCommandBarButton = CType(sender, ADXCommandBarButton)
30:     Dim expObject As Object = Nothing

40:     expObject = oua.ActiveExplorer
50:     If InStr(cmdbtn.ControlTag, "cmdDefinedView") > 0 Then
60:         With expObject
                ' The predefined view is loaded into the explorer's current folder by caption, for
                ' example "Due Date".
                mViews.LoadView(.CurrentFolder, cmdbtn.Caption)
            End With
70:     Else
80:         expObject.CurrentView = cmdbtn.Caption
90:     End If

        ' Stores the caption in any case, so the next menu build marks that view as the selected
        ' one.
        SelectedViewID = cmdbtn.Caption

100:    expObject = Nothing
110:    Exit Sub

' Errors here, including a sender that is not an ADXCommandBarButton, are reported under the name
' "Addin.ExecuteView".
Error_Handler:
120:    Call subGlobalErrorHandler(Err, Erl, "Addin.ExecuteView", "")

    End Sub

    ''' <summary>
    ''' Click handler attached to every button built by ListAllViewsInDropDownRibbon; it tells
    ''' predefined buttons from folder-view buttons by whether the Id contains "cmdDefinedView".
    ''' </summary>
    Private Sub ExecuteView(sender As Object, control As IRibbonControl, pressed As Boolean)
10:     On Error GoTo Error_Handler
        ' Define a simple Button control
20:     Dim dnBtn As AddinExpress.MSO.ADXRibbonButton = CType(sender, ADXRibbonButton)
30:     Dim expObject As Object = Nothing
        ' The folder is read before the button is examined, so a missing folder stops the method
        ' before any view or mark changes.
        Dim fldfolder As Outlook.MAPIFolder

40:     expObject = oua.ActiveExplorer

50:     fldfolder = expObject.CurrentFolder
60:     If fldfolder Is Nothing Then
            ' Returns without changing the view, the check images or SelectedViewID.
            Exit Sub
        End If

70:     If Not dnBtn Is Nothing Then
80:         Dim strCaption As String = dnBtn.Caption
90:         If InStr(dnBtn.Id, "cmdDefinedView") > 0 Then
100:            mViews.LoadView(fldfolder, strCaption)
110:        Else
120:            expObject.CurrentView = strCaption
130:        End If

150:        If dnViewsEC.Controls.Count > 0 Then
160:            For Each ctrl In dnViewsEC.Controls
170:                If TypeOf (ctrl) Is ADXRibbonMenuSeparator = False Then
180:                    ctrl.ImageMso = ""
190:                End If
200:            Next
210:        End If

220:        dnBtn.ImageMso = "AcceptTask"
            ' The check image on the clicked button is only a visual mark; SelectedViewID is what
            ' keeps the choice, because the menus are built again from it.
            SelectedViewID = strCaption

230:        dnViewsEC.Invalidate()
240:        dnViewsECT.Invalidate()
250:        dnViewsECC.Invalidate()
260:    End If

270:    fldfolder = Nothing

280:    If intOutlookVersion > 14 Then
            ' The explorer reference is released explicitly only when intOutlookVersion is greater
            ' than 14; otherwise it is just set to Nothing.
            ReleaseCOM(expObject)
        End If

290:    expObject = Nothing

300:    Exit Sub

' Reports failures in the cast, in LoadView or in the view assignment.
Error_Handler:
310:    Call subGlobalErrorHandler(Err, Erl, "Addin.ExecuteView", "")

    End Sub

    ''' <summary>
    ''' Fills a dynamic menu for the active explorer: fourteen predefined view buttons, a separator,
    ''' then one button per folder view not named in objViewList.dicList. It builds the menu only
    ''' when the current folder's default item type is appointment or task. strVariant makes the Ids
    ''' of the predefined buttons unique per menu; for example, "EC" gives "cmdDefinedView1EC".
    ''' </summary>
    Private Sub ListAllViewsInDropDownRibbon(e As ADXRibbonCreateMenuEventArgs, strName As String, blnAppointmentFolder As Boolean, strVariant As String)
10:     On Error GoTo Error_Handler

20:     Dim objView As Outlook.View = Nothing
30:     Dim i As Integer = 0
40:     Dim objFolder As Outlook.MAPIFolder = Nothing
50:     Dim objNewButton As AddinExpress.MSO.ADXRibbonButton = Nothing
60:     Dim _IsTimeSheetFolder As Boolean = False
70:     Dim objExplorer As Outlook.Explorer = Nothing

80:     Dim objNewViewButton1 As New ADXRibbonButton
90:     Dim objNewViewButton2 As New ADXRibbonButton
100:    Dim objNewViewButton3 As New ADXRibbonButton
110:    Dim objNewViewButton4 As New ADXRibbonButton
120:    Dim objNewViewButton5 As New ADXRibbonButton
130:    Dim objNewViewButton6 As New ADXRibbonButton
140:    Dim objNewViewButton7 As New ADXRibbonButton
150:    Dim objNewViewButton8 As New ADXRibbonButton
160:    Dim objNewViewButton9 As New ADXRibbonButton
170:    Dim objNewViewButton10 As New ADXRibbonButton
180:    Dim objNewViewButton11 As New ADXRibbonButton
190:    Dim objNewViewButton12 As New ADXRibbonButton
200:    Dim objNewViewButton13 As New ADXRibbonButton
210:    Dim objNewViewButton14 As New ADXRibbonButton
220:    Dim objViewSeparator1234 As New ADXRibbonMenuSeparator

230:    e.Clear()

240:    On Error Resume Next
250:    objExplorer = oua.ActiveExplorer
260:    objFolder = objExplorer.CurrentFolder

270:    If objFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Or objFolder.DefaultItemType = Outlook.OlItemType.olTaskItem Then
280:        _IsTimeSheetFolder = True
290:    End If

300:    If _IsTimeSheetFolder = True Then

310:        Err.Clear()
320:        On Error GoTo Error_Handler

330:        If Not objFolder Is Nothing Then
                'Predefined views
340:            With objNewViewButton1
350:                .Id = "cmdDefinedView1" & strVariant
360:                .ImageMso = GetSelectedViewImage("Reported ID")
370:                .Caption = "Reported ID"
380:                AddHandler objNewViewButton1.OnClick, AddressOf ExecuteView
390:                e.AddControl(objNewViewButton1)
400:            End With

410:            With objNewViewButton2
420:                .Id = "cmdDefinedView2" & strVariant
430:                .ImageMso = GetSelectedViewImage("Reported State")
440:                .Caption = "Reported State"
450:                AddHandler objNewViewButton2.OnClick, AddressOf ExecuteView
460:                e.AddControl(objNewViewButton2)
470:            End With

480:            With objNewViewButton3
490:                .Id = "cmdDefinedView3" & strVariant
500:                .ImageMso = GetSelectedViewImage(GetActualViewName("[PROJECT] and [ACTIVITY]"))
510:                .Caption = GetActualViewName("[PROJECT] and [ACTIVITY]")
520:                AddHandler objNewViewButton3.OnClick, AddressOf ExecuteView
530:                e.AddControl(objNewViewButton3)
540:            End With

550:            With objNewViewButton4
560:                .Id = "cmdDefinedView4" & strVariant
570:                .ImageMso = GetSelectedViewImage(GetActualViewName("[PROJECT]"))
580:                .Caption = GetActualViewName("[PROJECT]")
590:                AddHandler objNewViewButton4.OnClick, AddressOf ExecuteView
600:                e.AddControl(objNewViewButton4)
610:            End With

620:            With objNewViewButton5
630:                .Id = "cmdDefinedView5" & strVariant
640:                .ImageMso = GetSelectedViewImage(GetActualViewName("[ACTIVITY]"))
650:                .Caption = GetActualViewName("[ACTIVITY]")
660:                AddHandler objNewViewButton5.OnClick, AddressOf ExecuteView
670:                e.AddControl(objNewViewButton5)
680:            End With

690:            With objNewViewButton6
700:                .Id = "cmdDefinedView6" & strVariant
710:                .ImageMso = GetSelectedViewImage("Reported Date (Filtered)")
720:                .Caption = "Reported Date (Filtered)"
730:                AddHandler objNewViewButton6.OnClick, AddressOf ExecuteView
740:                e.AddControl(objNewViewButton6)
750:            End With

760:            With objNewViewButton7
770:                .Id = "cmdDefinedView7" & strVariant
780:                .ImageMso = GetSelectedViewImage("Due Date")
790:                .Caption = "Due Date"
800:                AddHandler objNewViewButton7.OnClick, AddressOf ExecuteView
810:                e.AddControl(objNewViewButton7)
820:            End With

830:            With objNewViewButton8
840:                .Id = "cmdDefinedView8" & strVariant
850:                .ImageMso = GetSelectedViewImage(GetActualViewName("Items without [PROJECT] (Filtered)"))
860:                .Caption = GetActualViewName("Items without [PROJECT] (Filtered)")
870:                AddHandler objNewViewButton8.OnClick, AddressOf ExecuteView
880:                e.AddControl(objNewViewButton8)
890:            End With

900:            With objNewViewButton9
910:                .Id = "cmdDefinedView9" & strVariant
920:                .ImageMso = GetSelectedViewImage(GetActualViewName("Items without [ACTIVITY] (Filtered)"))
930:                .Caption = GetActualViewName("Items without [ACTIVITY] (Filtered)")
940:                AddHandler objNewViewButton9.OnClick, AddressOf ExecuteView
950:                e.AddControl(objNewViewButton9)
960:            End With

970:            With objNewViewButton10
980:                .Id = "cmdDefinedView10" & strVariant
990:                .ImageMso = GetSelectedViewImage(GetActualViewName("Items without [PROJECT] and [ACTIVITY] (Filtered)"))
1000:               .Caption = GetActualViewName("Items without [PROJECT] and [ACTIVITY] (Filtered)")
1010:               AddHandler objNewViewButton10.OnClick, AddressOf ExecuteView
1020:               e.AddControl(objNewViewButton10)
1030:           End With

1040:           With objNewViewButton11
1050:               .Id = "cmdDefinedView11" & strVariant
1060:               .ImageMso = GetSelectedViewImage("Reported Items (Filtered)")
1070:               .Caption = "Reported Items (Filtered)"
1080:               AddHandler objNewViewButton11.OnClick, AddressOf ExecuteView
1090:               e.AddControl(objNewViewButton11)
1100:           End With

1110:           With objNewViewButton12
1120:               .Id = "cmdDefinedView12" & strVariant
1130:               .ImageMso = GetSelectedViewImage("Unreported Items (Filtered)")
1140:               .Caption = "Unreported Items (Filtered)"
1150:               AddHandler objNewViewButton12.OnClick, AddressOf ExecuteView
1160:               e.AddControl(objNewViewButton12)
1170:           End With

1180:           With objNewViewButton13
1190:               .Id = "cmdDefinedView13" & strVariant
1200:               .ImageMso = GetSelectedViewImage("Calendar view of Reported Items (Filtered)")
1210:               .Caption = "Calendar view of Reported Items (Filtered)"
1220:               AddHandler objNewViewButton13.OnClick, AddressOf ExecuteView
1230:               e.AddControl(objNewViewButton13)
1240:           End With

1250:           With objNewViewButton14
1260:               .Id = "cmdDefinedView14" & strVariant
1270:               .ImageMso = GetSelectedViewImage("Calendar view of Unreported Items (Filtered)")
1280:               .Caption = "Calendar view of Unreported Items (Filtered)"
1290:               AddHandler objNewViewButton14.OnClick, AddressOf ExecuteView
1300:               e.AddControl(objNewViewButton14)
1310:           End With

1320:           With objViewSeparator1234
1330:               .Id = "cmdSep1234" & strVariant
1340:               e.AddControl(objViewSeparator1234)
1350:           End With

1360:           For Each objView In objFolder.Views
1370:               If objViewList.dicList.ContainsKey(objView.Name) = False Then
1380:                   DeleteOrphanedViews(objFolder, objView.Name)
1390:               End If
1400:           Next

1410:           For Each objView In objFolder.Views
1420:               If objViewList.dicList.ContainsKey(objView.Name) = False Then
1430:                   i = i + 1
1440:                   objNewButton = New ADXRibbonButton
1450:                   With objNewButton
1460:                       .Id = strName & i
1470:                       .ImageMso = GetSelectedViewImage(objView.Name)
1480:                       .Caption = objView.Name
1490:                       AddHandler objNewButton.OnClick, AddressOf ExecuteView
1500:                       e.AddControl(objNewButton)
1510:                   End With
                    End If
1520:           Next
1530:           objView = Nothing
1540:       End If

1550:       objFolder = Nothing

1560:       If intOutlookVersion > 14 Then
                ' The explorer is released only when intOutlookVersion is greater than 14, as in
                ' ExecuteView.
                ReleaseCOM(objExplorer)
            End If

1570:       objExplorer = Nothing

1580:   End If

        ' Reached whether or not the folder qualified; in either case the menu has already been
        ' cleared.
        Exit Sub

' Errors from the numbered statements after the folder check are reported here, because errors are
' only skipped until that check has passed.
Error_Handler:
1590:   Call subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllViewsInDropDownRibbon", "")

    End Sub

    ''' <summary>
    ''' The menu is rebuilt each time it opens, so the check image follows the current
    ''' SelectedViewID; folder-view buttons get Ids that start with "cmdTTORibbonButtonViewsEEC".
    ''' </summary>
    Private Sub dnViewsEC_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnViewsEC.OnCreate
        On Error Resume Next
10:     ListAllViewsInDropDownRibbon(e, "cmdTTORibbonButtonViewsEEC", True, "EC")
    End Sub

    ''' <summary>
    ''' Returns the check image for the menu entry whose caption equals SelectedViewID and an empty
    ''' image for every other entry; for example, after "Due Date" is chosen, only that entry gets
    ''' "AcceptTask". Until a view has been selected, no entry gets the check image.
    ''' </summary>
    Function GetSelectedViewImage(ViewName As String) As String
10:     On Error GoTo Error_Handler

20:     If ViewName = SelectedViewID And SelectedViewID <> "" Then
30:         GetSelectedViewImage = "AcceptTask"
40:     Else
50:         GetSelectedViewImage = ""
60:     End If

70:     Exit Function

' If the handler runs, the function returns its default value, so that entry gets no image.
Error_Handler:
80:     Call subGlobalErrorHandler(Err, Erl, "Addin.GetSelectedViewImage", "")

    End Function

    ''' <summary>
    ''' Same menu build as the EC menu, with its own Id prefix and the variant "ECT".
    ''' </summary>
    Private Sub dnViewsECT_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnViewsECT.OnCreate
        On Error Resume Next
10:     ListAllViewsInDropDownRibbon(e, "cmdTTORibbonButtonViewsEECT", True, "ECT")
    End Sub

    ''' <summary>
    ''' Same menu build, with the variant "ECC".
    ''' </summary>
    Private Sub dnViewsECC_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnViewsECC.OnCreate
        On Error Resume Next
10:     ListAllViewsInDropDownRibbon(e, "cmdTTORibbonButtonViewsEECC", True, "ECC")
    End Sub

    ''' <summary>
    ''' Builds the ET menu; the Id prefix and variant are its own, and it passes False where the
    ''' other three menus pass True.
    ''' </summary>
    Private Sub dnViewsET_OnCreate(sender As Object, e As ADXRibbonCreateMenuEventArgs) Handles dnViewsET.OnCreate
        On Error Resume Next
10:     ListAllViewsInDropDownRibbon(e, "cmdTTORibbonButtonViewsEET", False, "ET")
    End Sub

    ''' <summary>
    ''' Publishes all items in one batch; errors are skipped by On Error Resume Next.
    ''' </summary>
    Private Sub cmdReportBatchEC_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReportBatchEC.OnClick
        On Error Resume Next
        ' Report all Items
10:     PublishItemsToSharePointBatch(TeamTimeSheetCommon.ePublishDuration.PublishAll)
    End Sub

    ''' <summary>
    ''' ET copy of the EC batch button, with the same call.
    ''' </summary>
    Private Sub cmdReportBatchET_OnClick(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReportBatchET.OnClick
        On Error Resume Next
        ' Report all Items
10:     PublishItemsToSharePointBatch(TeamTimeSheetCommon.ePublishDuration.PublishAll)
    End Sub

    ''' <summary>
    ''' Report button for the ECT ribbon; unlike the inspector buttons, it passes True as its first
    ''' argument.
    ''' </summary>
    Private Sub cmdReportECT_OnClick_1(sender As Object, control As IRibbonControl, pressed As Boolean) Handles cmdReportECT.OnClick
        ReportItemsToDB(True, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike the EC and ET batch buttons, this handler has no On Error statement, so errors from
    ''' the batch call are not caught here.
    ''' </summary>
    Private Sub cmdReportBatchECT_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReportBatchECT.OnClick
        ' Report all Items
        PublishItemsToSharePointBatch(TeamTimeSheetCommon.ePublishDuration.PublishAll)
    End Sub

    ''' <summary>
    ''' Publishes in one batch only the items that fall within the Today range of ePublishDuration.
    ''' </summary>
    Private Sub cmdPublishTodayECT_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdPublishTodayECT.OnClick
        'Report items from today
        PublishItemsToSharePointBatch(TeamTimeSheetCommon.ePublishDuration.Today)
    End Sub

    ''' <summary>
    ''' Same batch publish, limited to the Yesterday range.
    ''' </summary>
    Private Sub cmdPublishYesterdayECT_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdPublishYesterdayECT.OnClick
        'report items from yesterday
        PublishItemsToSharePointBatch(TeamTimeSheetCommon.ePublishDuration.Yesterday)
    End Sub

    ''' <summary>
    ''' Same batch publish, limited to the ThisWeek range.
    ''' </summary>
    Private Sub cmdPublishThisWeekECT_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdPublishThisWeekECT.OnClick
        'report items from this week
        PublishItemsToSharePointBatch(TeamTimeSheetCommon.ePublishDuration.ThisWeek)
    End Sub

    ''' <summary>
    ''' Same batch publish, limited to the LastWeek range.
    ''' </summary>
    Private Sub cmdPublishLastWeekECT_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdPublishLastWeekECT.OnClick
        'report items from last week
        PublishItemsToSharePointBatch(TeamTimeSheetCommon.ePublishDuration.LastWeek)
    End Sub

#End Region

End Class
