' Builds the view-picker dropdowns of the explorer ribbon and routes the explorer's report and
' publish buttons to shared actions. ListAllViewsInDropDownRibbon fills a dropdown from its
' OnCreate event with fourteen fixed view buttons, a separator and one button per folder view
' whose name is absent from objViewList.dicList, and wires every button to ExecuteView.
' ExecuteView applies the clicked view, stores its caption in SelectedViewID and invalidates the
' EC, ECT and ECC dropdowns so they are rebuilt. On a rebuild, GetSelectedViewImage decides which
' caption gets the "AcceptTask" image. The remaining handlers each pass a fixed argument to
' ReportItemsToDB or PublishItemsToSharePointBatch.
Imports Microsoft.Office.Interop
Imports AddinExpress.MSO
Imports PeldeNor.PersonalTimeSheetCommonSP
Imports PeldeNor.PersonalTimeSheetAddinSP.mMain
Imports PeldeNor.PersonalTimeSheetAddinSP.mActions

Partial Public Class AddinModule
	Inherits AddinExpress.MSO.ADXAddinModule

	''' <summary>
	''' Click handler that ListAllViewsInDropDownRibbon attaches to each view button. The button's
	''' Caption doubles as the view name. Ids containing "cmdDefinedView" belong to the fixed
	''' buttons (e.g. "cmdDefinedView3EC") and go to LoadView. Numbered ids such as
	''' "cmdPTSRibbonButtonViewsEEC2" lack that text, so their view is looked up by name in the
	''' folder's own Views collection and applied. Afterwards the check image is cleared from the
	''' non-separator controls of dnViewsEC and set on the clicked button. A failure at any step
	''' jumps to ErrorHandler, so the later steps, including the SelectedViewID update, do not run.
	''' </summary>
	Private Sub ExecuteView(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean)

10:			On Error GoTo ErrorHandler

20:			Dim ctlRibbonButton As ADXRibbonButton = sender
30:			Dim objFolder As Outlook.MAPIFolder = oua.ActiveExplorer.CurrentFolder
		' Caption of the clicked button. It is both the view name handed to LoadView or
		' Views(...).Apply and the value stored in SelectedViewID, which GetSelectedViewImage
		' later compares against each caption.
		Dim strSelectedViewtoLoad As String
		' Typed Object so the loop can visit controls of any ribbon type and set ImageMso
		' late-bound; the TypeOf test skips separators before that assignment.
		Dim ctlTempRibbonButton As Object

40:			If objFolder Is Nothing Then Return

50:			If (Not ctlRibbonButton Is Nothing) Then
60:				strSelectedViewtoLoad = ctlRibbonButton.Caption

70:				If InStr(ctlRibbonButton.Id, "cmdDefinedView") > 0 Then
				' load the view
80:					LoadView(objFolder, strSelectedViewtoLoad)
90:				Else
100:				oua.ActiveExplorer.CurrentFolder.Views(strSelectedViewtoLoad).Apply()

110:			End If

130:			If (dnViewsEC.Controls.Count > 0) Then
140:				For Each ctlTempRibbonButton In dnViewsEC.Controls
150:					If Not TypeOf (ctlTempRibbonButton) Is ADXRibbonMenuSeparator Then
160:						ctlTempRibbonButton.ImageMso = ""
170:					End If
180:				Next
190:			End If

200:			ctlRibbonButton.ImageMso = "AcceptTask"
			' Shared selection state. When the invalidated dropdowns rebuild, each caption is
			' passed to GetSelectedViewImage, which marks only the one equal to this value. Only
			' dnViewsEC has its images cleared directly above; ECT and ECC get their marks from
			' that rebuild.
			SelectedViewID = strSelectedViewtoLoad


210:			dnViewsEC.Invalidate()
220:			dnViewsECT.Invalidate()
230:			dnViewsECC.Invalidate()


240:		End If

250:		Exit Sub

' Erl yields the numeric label of the failing statement, which subGlobalErrorHandler receives
' together with the routine name.
ErrorHandler:
260:		subGlobalErrorHandler(Err, Erl, "Addin.ExecuteView", "")

	End Sub

	''' <summary>
	''' Fills the dynamic menu of one explorer view dropdown. strName is the id prefix for listed
	''' folder views, and strVariant is the suffix that keeps the fixed ids distinct across
	''' dropdowns. The menu is cleared first and then built only for folders whose default item type
	''' is appointment or task. After the fixed buttons and separator it makes two passes over
	''' objFolder.Views. The first hands each name missing from objViewList.dicList to
	''' DeleteOrphanedViews. The second re-reads the collection and adds a button for each name
	''' still missing, numbered from 1, e.g. "cmdPTSRibbonButtonViewsEECT1". With objViewList
	''' Nothing, both passes are skipped.
	''' </summary>
	Private Sub ListAllViewsInDropDownRibbon(ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByVal blnAppointmentFolder As Boolean, ByVal strVariant As String)
10:			On Error GoTo ErrorHandler
20:			Dim currentView As Outlook.View = Nothing
30:			Dim intLoopViews As Integer = 0
		' Assigned under On Error Resume Next, so a failure to read the active explorer's folder
		' does not reach ErrorHandler; the Not objFolder Is Nothing check further down guards the
		' building steps.
		Dim objFolder As Outlook.MAPIFolder
50:			Dim ctlRibbonButton As AddinExpress.MSO.ADXRibbonButton = Nothing

60:			Dim okToContinue As Boolean = False

70:			Dim ctlRibbonButton01 As New AddinExpress.MSO.ADXRibbonButton
80:			Dim ctlRibbonButton02 As New AddinExpress.MSO.ADXRibbonButton
90:			Dim ctlRibbonButton03 As New AddinExpress.MSO.ADXRibbonButton
100:		Dim ctlRibbonButton04 As New AddinExpress.MSO.ADXRibbonButton
110:		Dim ctlRibbonButton05 As New AddinExpress.MSO.ADXRibbonButton
120:		Dim ctlRibbonButton06 As New AddinExpress.MSO.ADXRibbonButton
130:		Dim ctlRibbonButton07 As New AddinExpress.MSO.ADXRibbonButton
140:		Dim ctlRibbonButton08 As New AddinExpress.MSO.ADXRibbonButton
150:		Dim ctlRibbonButton09 As New AddinExpress.MSO.ADXRibbonButton
160:		Dim ctlRibbonButton10 As New AddinExpress.MSO.ADXRibbonButton
170:		Dim ctlRibbonButton11 As New AddinExpress.MSO.ADXRibbonButton
180:		Dim ctlRibbonButton12 As New AddinExpress.MSO.ADXRibbonButton
190:		Dim ctlRibbonButton13 As New AddinExpress.MSO.ADXRibbonButton
200:		Dim ctlRibbonButton14 As New AddinExpress.MSO.ADXRibbonButton
210:		Dim ctlRibbonMenuSeparator As New AddinExpress.MSO.ADXRibbonMenuSeparator

220:		e.Clear()

230:		On Error Resume Next
240:		objFolder = oua.ActiveExplorer.CurrentFolder
250:		If (objFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Or objFolder.DefaultItemType = Outlook.OlItemType.olTaskItem) Then
260:			okToContinue = True
270:		End If
280:		If Not okToContinue Then
			' Leaving here returns a menu that e.Clear has already emptied, so folders of other
			' item types get an empty dropdown; this exit also bypasses the Err.Clear below.
			Exit Sub
		End If

290:		Err.Clear()

300:		On Error GoTo ErrorHandler

310:		If Not objFolder Is Nothing Then
			' Each fixed id is "cmdDefinedView" plus the entry's position plus strVariant;
			' position 3 in the ECT dropdown gives "cmdDefinedView3ECT", and ExecuteView checks
			' for that text to route to LoadView. GetActualViewName is called with the same
			' placeholder text for the image lookup and the caption, so the check mark is tested
			' against the caption ExecuteView will store.
			With ctlRibbonButton01
320:				.Id = "cmdDefinedView1" & strVariant
330:				.ImageMso = GetSelectedViewImage("Reported ID")
340:				.Caption = "Reported ID"
350:				AddHandler ctlRibbonButton01.OnClick, AddressOf ExecuteView
360:				e.AddControl(ctlRibbonButton01)
370:			End With

380:			With ctlRibbonButton02
390:				.Id = "cmdDefinedView2" & strVariant
400:				.ImageMso = GetSelectedViewImage("Reported State")
410:				.Caption = "Reported State"
420:				AddHandler ctlRibbonButton02.OnClick, AddressOf ExecuteView
430:				e.AddControl(ctlRibbonButton02)
440:			End With

450:			With ctlRibbonButton03
460:				.Id = "cmdDefinedView3" & strVariant
470:				.ImageMso = GetSelectedViewImage(mViews.GetActualViewName("[PROJECT] and [ACTIVITY]"))
480:				.Caption = mViews.GetActualViewName("[PROJECT] and [ACTIVITY]")
490:				AddHandler ctlRibbonButton03.OnClick, AddressOf ExecuteView
500:				e.AddControl(ctlRibbonButton03)
510:			End With

520:			With ctlRibbonButton04
530:				.Id = "cmdDefinedView4" & strVariant
540:				.ImageMso = GetSelectedViewImage(mViews.GetActualViewName("[PROJECT]"))
550:				.Caption = mViews.GetActualViewName("[PROJECT]")
560:				AddHandler ctlRibbonButton04.OnClick, AddressOf ExecuteView
570:				e.AddControl(ctlRibbonButton04)
580:			End With

590:			With ctlRibbonButton05
600:				.Id = "cmdDefinedView5" & strVariant
610:				.ImageMso = GetSelectedViewImage(mViews.GetActualViewName("[ACTIVITY]"))
620:				.Caption = mViews.GetActualViewName("[ACTIVITY]")
630:				AddHandler ctlRibbonButton05.OnClick, AddressOf ExecuteView
640:				e.AddControl(ctlRibbonButton05)
650:			End With

660:			With ctlRibbonButton06
670:				.Id = "cmdDefinedView6" & strVariant
680:				.ImageMso = GetSelectedViewImage("Reported Date (Filtered)")
690:				.Caption = "Reported Date (Filtered)"
700:				AddHandler ctlRibbonButton06.OnClick, AddressOf ExecuteView
710:				e.AddControl(ctlRibbonButton06)
720:			End With

730:			With ctlRibbonButton07
740:				.Id = "cmdDefinedView7" & strVariant
750:				.ImageMso = GetSelectedViewImage("Due Date")
760:				.Caption = "Due Date"
770:				AddHandler ctlRibbonButton07.OnClick, AddressOf ExecuteView
780:				e.AddControl(ctlRibbonButton07)
790:			End With

800:			With ctlRibbonButton08
810:				.Id = "cmdDefinedView8" & strVariant
820:				.ImageMso = GetSelectedViewImage(mViews.GetActualViewName("Items without [PROJECT] (Filtered)"))
830:				.Caption = mViews.GetActualViewName("Items without [PROJECT] (Filtered)")
840:				AddHandler ctlRibbonButton08.OnClick, AddressOf ExecuteView
850:				e.AddControl(ctlRibbonButton08)
860:			End With

870:			With ctlRibbonButton09
880:				.Id = "cmdDefinedView9" & strVariant
890:				.ImageMso = GetSelectedViewImage(mViews.GetActualViewName("Items without [ACTIVITY] (Filtered)"))
900:				.Caption = mViews.GetActualViewName("Items without [ACTIVITY] (Filtered)")
910:				AddHandler ctlRibbonButton09.OnClick, AddressOf ExecuteView
920:				e.AddControl(ctlRibbonButton09)
930:			End With

940:			With ctlRibbonButton10
950:				.Id = "cmdDefinedView10" & strVariant
960:				.ImageMso = GetSelectedViewImage(mViews.GetActualViewName("Items without [PROJECT] and [ACTIVITY] (Filtered)"))
970:				.Caption = mViews.GetActualViewName("Items without [PROJECT] and [ACTIVITY] (Filtered)")
980:				AddHandler ctlRibbonButton10.OnClick, AddressOf ExecuteView
990:				e.AddControl(ctlRibbonButton10)
1000:			End With

1010:			With ctlRibbonButton11
1020:				.Id = "cmdDefinedView11" & strVariant
1030:				.ImageMso = GetSelectedViewImage("Reported Items (Filtered)")
1040:				.Caption = "Reported Items (Filtered)"
1050:				AddHandler ctlRibbonButton11.OnClick, AddressOf ExecuteView
1060:				e.AddControl(ctlRibbonButton11)
1070:			End With

1080:			With ctlRibbonButton12
1090:				.Id = "cmdDefinedView12" & strVariant
1100:				.ImageMso = GetSelectedViewImage("Unreported Items (Filtered)")
1110:				.Caption = "Unreported Items (Filtered)"
1120:				AddHandler ctlRibbonButton12.OnClick, AddressOf ExecuteView
1130:				e.AddControl(ctlRibbonButton12)
1140:			End With

1150:			With ctlRibbonButton13
1160:				.Id = "cmdDefinedView13" & strVariant
1170:				.ImageMso = GetSelectedViewImage("Calendar view of Reported Items (Filtered)")
1180:				.Caption = "Calendar view of Reported Items (Filtered)"
1190:				AddHandler ctlRibbonButton13.OnClick, AddressOf ExecuteView
1200:				e.AddControl(ctlRibbonButton13)
1210:			End With

1220:			With ctlRibbonButton14
1230:				.Id = "cmdDefinedView14" & strVariant
1240:				.ImageMso = GetSelectedViewImage("Calendar view of Unreported Items (Filtered)")
1250:				.Caption = "Calendar view of Unreported Items (Filtered)"
1260:				AddHandler ctlRibbonButton14.OnClick, AddressOf ExecuteView
1270:				e.AddControl(ctlRibbonButton14)
1280:			End With

1290:			With ctlRibbonMenuSeparator
1300:				.Id = "cmdSep1234" & strVariant
1310:				e.AddControl(ctlRibbonMenuSeparator)
1320:			End With

			' show the views installed in Outlook that are not in the view list
			If Not objViewList Is Nothing Then

1330:				For Each currentView In objFolder.Views
1340:					If Not objViewList.dicList.ContainsKey(currentView.Name) Then
1350:						DeleteOrphanedViews(objFolder, currentView.Name)
1360:					End If
1370:				Next

1380:				For Each currentView In objFolder.Views
1390:					If Not objViewList.dicList.ContainsKey(currentView.Name) Then
1400:						intLoopViews = intLoopViews + 1
1410:						ctlRibbonButton = New AddinExpress.MSO.ADXRibbonButton
1420:						With ctlRibbonButton
1430:							.Id = strName & intLoopViews
1440:							.ImageMso = GetSelectedViewImage(currentView.Name)
1450:							.Caption = currentView.Name
1460:							AddHandler ctlRibbonButton.OnClick, AddressOf ExecuteView
1470:							e.AddControl(ctlRibbonButton)
1480:						End With
					End If
1490:				Next
1500:				currentView = Nothing

			End If
1510:		End If
1520:		objFolder = Nothing
1530:		Exit Sub

' Controls already added to e are not removed here, so a failure partway through leaves a partial
' list in the menu.
ErrorHandler:
1540:		subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllViewsInDropDownRibbon", "")
	End Sub

	''' <summary>
	''' Builds the dnViewsEC menu; ExecuteView invalidates this dropdown, and the "EC" suffix and
	''' "cmdPTSRibbonButtonViewsEEC" prefix keep its ids apart from the other dropdowns.
	''' </summary>
	Private Sub dnViewsEC_OnCreate(ByVal sender As Object, ByVal e As ADXRibbonCreateMenuEventArgs) Handles dnViewsEC.OnCreate
		ListAllViewsInDropDownRibbon(e, "cmdPTSRibbonButtonViewsEEC", True, "EC")
		Exit Sub
	End Sub

	''' <summary>
	''' Chooses the ImageMso shown beside a view entry: "AcceptTask" when ViewName equals
	''' SelectedViewID, otherwise no image. The non-empty test keeps an empty ViewName from matching
	''' an empty SelectedViewID. Example: with SelectedViewID "Due Date", the seventh fixed button
	''' gets "AcceptTask" and the others get no image. Case sensitivity of the = comparison follows
	''' the Option Compare setting in effect.
	''' </summary>
	Public Function GetSelectedViewImage(ByVal ViewName As String) As String

10:			On Error GoTo ErrorHandler

20:			If ViewName = SelectedViewID And SelectedViewID <> "" Then
30:				GetSelectedViewImage = "AcceptTask"
40:			Else
50:				GetSelectedViewImage = ""
60:			End If
70:			Exit Function

' After an error the function name is never assigned, so the caller receives Nothing as the image
' name.
ErrorHandler:
80:			subGlobalErrorHandler(Err, Erl, "Addin.GetSelectedViewImage", "")
	End Function

	''' <summary>
	''' Applies the same marking rule to explorer layouts of calendar folders, returning
	''' "AcceptTask" only for the ADXOlExplorerLayout value currently held in
	''' SelectedLayOutIDCalendar. Unlike GetSelectedViewImage, there is no guard for an unset
	''' selection.
	''' </summary>
	Public Function GetSelectedFormLayOutImageCalendar(ByVal LayOut As AddinExpress.OL.ADXOlExplorerLayout) As String

10:			On Error GoTo ErrorHandler

20:			If LayOut = SelectedLayOutIDCalendar Then
30:				GetSelectedFormLayOutImageCalendar = "AcceptTask"
40:			Else
50:				GetSelectedFormLayOutImageCalendar = ""
60:			End If
70:			Exit Function

ErrorHandler:
80:			subGlobalErrorHandler(Err, Erl, "Addin.GetSelectedFormLayOutImageCalendar", "")
	End Function

	''' <summary>
	''' Explorer-layout counterpart for task folders, compared against SelectedLayOutIDTask.
	''' </summary>
	Public Function GetSelectedFormLayOutImageTask(ByVal LayOut As AddinExpress.OL.ADXOlExplorerLayout) As String

10:			On Error GoTo ErrorHandler

20:			If LayOut = SelectedLayOutIDTask Then
30:				GetSelectedFormLayOutImageTask = "AcceptTask"
40:			Else
50:				GetSelectedFormLayOutImageTask = ""
60:			End If
70:			Exit Function

ErrorHandler:
80:			subGlobalErrorHandler(Err, Erl, "Addin.GetSelectedFormLayOutImageTask", "")
	End Function

	''' <summary>
	''' Marks the inspector layout of appointment items, comparing an ADXOlInspectorLayout value
	''' with SelectedLayOutIDInspectorAppointment.
	''' </summary>
	Public Function GetSelectedFormLayOutImageInspectorAppointment(ByVal LayOut As AddinExpress.OL.ADXOlInspectorLayout) As String

10:			On Error GoTo ErrorHandler

20:			If LayOut = SelectedLayOutIDInspectorAppointment Then
30:				GetSelectedFormLayOutImageInspectorAppointment = "AcceptTask"
40:			Else
50:				GetSelectedFormLayOutImageInspectorAppointment = ""
60:			End If
70:			Exit Function

ErrorHandler:
80:			subGlobalErrorHandler(Err, Erl, "Addin.GetSelectedFormLayOutImageInspectorAppointment", "")
	End Function

	''' <summary>
	''' Inspector-layout counterpart for task items, compared against SelectedLayOutIDInspectorTask.
	''' </summary>
	Public Function GetSelectedFormLayOutImageInspectorTask(ByVal LayOut As AddinExpress.OL.ADXOlInspectorLayout) As String

10:			On Error GoTo ErrorHandler

20:			If LayOut = SelectedLayOutIDInspectorTask Then
30:				GetSelectedFormLayOutImageInspectorTask = "AcceptTask"
40:			Else
50:				GetSelectedFormLayOutImageInspectorTask = ""
60:			End If
70:			Exit Function

ErrorHandler:
80:			subGlobalErrorHandler(Err, Erl, "Addin.GetSelectedFormLayOutImageInspectorTask", "")
	End Function

	''' <summary>
	''' Subscribed to dnViewsEC.PropertyChanging; nothing here touches e, so property changes on
	''' that dropdown proceed unchanged.
	''' </summary>
	Private Sub dnViewsEC_PropertyChanging(ByVal sender As Object, ByVal e As ADXRibbonPropertyChangingEventArgs) Handles dnViewsEC.PropertyChanging

	End Sub

	''' <summary>
	''' ECT version of dnViewsEC_OnCreate: fixed ids get the "ECT" suffix, e.g.
	''' "cmdDefinedView1ECT", and folder views are numbered under "cmdPTSRibbonButtonViewsEECT".
	''' </summary>
	Private Sub dnViewsECT_OnCreate(ByVal sender As Object, ByVal e As ADXRibbonCreateMenuEventArgs) Handles dnViewsECT.OnCreate
		ListAllViewsInDropDownRibbon(e, "cmdPTSRibbonButtonViewsEECT", True, "ECT")
		Exit Sub
	End Sub

	''' <summary>
	''' ECC version: ids end in "ECC", and this is the third dropdown that ExecuteView invalidates.
	''' </summary>
	Private Sub dnViewsECC_OnCreate(ByVal sender As Object, ByVal e As ADXRibbonCreateMenuEventArgs) Handles dnViewsECC.OnCreate
		ListAllViewsInDropDownRibbon(e, "cmdPTSRibbonButtonViewsEECC", True, "ECC")
		Exit Sub
	End Sub

	''' <summary>
	''' dnViewsET is not among the menus ExecuteView invalidates, so its marks reflect whatever
	''' SelectedViewID holds the next time this OnCreate is raised.
	''' </summary>
	Private Sub dnViewsET_OnCreate(ByVal sender As Object, ByVal e As ADXRibbonCreateMenuEventArgs) Handles dnViewsET.OnCreate
		ListAllViewsInDropDownRibbon(e, "cmdPTSRibbonButtonViewsEET", False, "ET")
		Exit Sub

	End Sub

	''' <summary>
	''' Batch report from the EC ribbon passes eNoSpecificDuration; the batch buttons of ET, ECT and
	''' ECC make the same call.
	''' </summary>
	Private Sub cmdReportBatchEC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdReportBatchEC.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eNoSpecificDuration)

		Exit Sub

	End Sub

	''' <summary>
	''' Sends the current items to ReportItemsToDB with True and Nothing; every Report button in
	''' this class (EC, ET, ECT, ECC) uses that same pair of arguments.
	''' </summary>
	Private Sub cmdReportECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean)
		ReportItemsToDB(True, Nothing)
		Exit Sub

	End Sub

	Private Sub cmdReportBatchET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdReportBatchET.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eNoSpecificDuration)

		Exit Sub

	End Sub

	''' <summary>
	''' Handles cmdReportECT.OnClick and makes the same call as cmdReportECT_OnClick above.
	''' </summary>
	Private Sub cmdReportECT_OnClick_1(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdReportECT.OnClick
		ReportItemsToDB(True, Nothing)
		Exit Sub

	End Sub

	Private Sub cmdReportBatchECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdReportBatchECT.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eNoSpecificDuration)

		Exit Sub

	End Sub

	''' <summary>
	''' Each Publish handler maps its button to one ePublishDuration member and leaves the date
	''' range to PublishItemsToSharePointBatch; this one passes eToday for the ECT ribbon.
	''' </summary>
	Private Sub cmdPublishTodayECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishTodayECT.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eToday)

		Exit Sub

	End Sub

	Private Sub cmdPublishYesterdayECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishYesterdayECT.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eYesterday)

		Exit Sub

	End Sub

	Private Sub cmdPublishThisWeekECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisWeekECT.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eCurrentWeek)

		Exit Sub

	End Sub

	''' <summary>
	''' ECT offers today, yesterday, this and last week, month and year, with no quarter buttons.
	''' </summary>
	Private Sub cmdPublishLastWeekECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastWeekECT.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.ePreviousweek)

		Exit Sub

	End Sub

	Private Sub cmdPublishThisMonthECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisMonthECT.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eCurrentMonth)

		Exit Sub

	End Sub

	Private Sub cmdPublishLastMonthECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastMonthECT.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.ePreviousmonth)

		Exit Sub

	End Sub

	Private Sub cmdPublishThisYearECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisYearECT.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eCurrentYear)

		Exit Sub

	End Sub

	Private Sub cmdPublishLastYearECT_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastYearECT.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.ePreviousYear)

		Exit Sub

	End Sub

	Private Sub cmdReportECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdReportECC.OnClick
		ReportItemsToDB(True, Nothing)
		Exit Sub

	End Sub

	Private Sub cmdReportBatchECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdReportBatchECC.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eNoSpecificDuration)

		Exit Sub

	End Sub

	''' <summary>
	''' ECC mirrors the ECT publish set button for button, with the same ePublishDuration values.
	''' </summary>
	Private Sub cmdPublishTodayECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishTodayECC.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eToday)

		Exit Sub

	End Sub

	Private Sub cmdPublishYesterdayECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishYesterdayECC.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eYesterday)

		Exit Sub

	End Sub

	Private Sub cmdPublishLastWeekECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastWeekECC.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.ePreviousweek)

		Exit Sub

	End Sub

	Private Sub cmdPublishThisWeekECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisWeekECC.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eCurrentWeek)

		Exit Sub

	End Sub

	Private Sub cmdPublishThisMonthECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisMonthECC.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eCurrentMonth)

		Exit Sub

	End Sub

	Private Sub cmdPublishLastMonthECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastMonthECC.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.ePreviousmonth)

		Exit Sub

	End Sub

	Private Sub cmdPublishThisYearECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisYearECC.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eCurrentYear)

		Exit Sub

	End Sub

	Private Sub cmdPublishLastYearECC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastYearECC.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.ePreviousYear)

		Exit Sub

	End Sub

	Private Sub cmdReportEC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdReportEC.OnClick
		ReportItemsToDB(True, Nothing)
		Exit Sub

	End Sub

	Private Sub cmdReportET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdReportET.OnClick
		ReportItemsToDB(True, Nothing)
		Exit Sub

	End Sub

	''' <summary>
	''' The ET publish set adds the quarter ranges below to the same day, week, month and year
	''' choices.
	''' </summary>
	Private Sub cmdPublishTodayET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishTodayET.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eToday)

		Exit Sub

	End Sub

	Private Sub cmdPublishYesterdayET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishYesterdayET.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eYesterday)

		Exit Sub

	End Sub

	Private Sub cmdPublishThisWeekET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisWeekET.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eCurrentWeek)

		Exit Sub

	End Sub

	Private Sub cmdPublishLastWeekET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastWeekET.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.ePreviousweek)

		Exit Sub

	End Sub

	Private Sub cmdPublishThisMonthET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisMonthET.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eCurrentMonth)

		Exit Sub

	End Sub

	Private Sub cmdPublishLastMonthET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastMonthET.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.ePreviousmonth)

		Exit Sub

	End Sub

	''' <summary>
	''' Only the ET ribbon has quarter buttons in this class; eCurrentQuarter and ePreviousQuarter
	''' are passed unchanged.
	''' </summary>
	Private Sub cmdPublishThisQuarterET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisQuarterET.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eCurrentQuarter)

		Exit Sub

	End Sub

	Private Sub cmdPublishLastQuarterET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastQuarterET.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.ePreviousQuarter)

		Exit Sub

	End Sub

	Private Sub cmdPublishThisYearET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisYearET.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eCurrentYear)

		Exit Sub

	End Sub

	Private Sub cmdPublishLastYearET_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastYearET.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.ePreviousYear)

		Exit Sub

	End Sub

	''' <summary>
	''' EC carries just two publish ranges here, this month and today, beside its Report and batch
	''' buttons.
	''' </summary>
	Private Sub cmdPublishThisMonthEC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisMonthEC.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eCurrentMonth)

		Exit Sub

	End Sub

	Private Sub cmdPublishTodayEC_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishTodayEC.OnClick
		PublishItemsToSharePointBatch(ePublishDuration.eToday)

		Exit Sub

	End Sub

End Class
