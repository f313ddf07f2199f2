' Connects the add-in's ribbon buttons and Outlook application events to helper routines in other
' modules. Most handlers forward to a single routine, and the Boolean flags they pass depend on
' the suffix of the control's name. When an inspector closes, an unsaved reply draft is queued in
' dicDraftMailsToDelete and a timer on fSilentForm is started to process it. A dropdown menu is
' rebuilt from objTeamSettings each time it opens, and each generated button carries its list key
' in SuperTip for the shared click handler to read. The file also gets and sets the inspector
' layout of the ticket and KB forms.
Imports Microsoft.Win32
Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerAddin.mMain
Imports System.Windows.Forms
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports PeldeNor.IssueTrackerHelper.My.Resources
Imports PeldeNor.IssueTrackerHelper.cVolumePricingModel
Imports PeldeNor.IssueTrackerHelper.cSupportVoice
Imports PeldeNor.IssueTrackerHelper.mOutlookCode
Imports PeldeNor.IssueTrackerHelper.modGeneric
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports Outlook = Microsoft.Office.Interop.Outlook

Imports System.Drawing
Partial Public Class AddinModule
	Inherits AddinExpress.MSO.ADXAddinModule

#Region "Designer Information"

	' Required by the Visual Basic Component Designer

#End Region

	Private Sub cmdAddCommentI_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddCommentI.OnClick
		AddCommentToPublishedSharePointItem(False)
	End Sub

	Private Sub cmdOpenTicketInSharePointI_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenTicketInSharePointI.OnClick
		OpenTicketFromSharePointInWebBrowser(False)
	End Sub

	Private Sub cmdUntagI_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdUntagI.OnClick
		subEmptyPublishedTagsFromOutlookItems(False)
	End Sub

	Private Sub cmdNewKBI_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdNewKBI.OnClick
		CreateNewEmptySharePointKB()
	End Sub

	Private Sub cmdConvertToKBI_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdConvertToKBI.OnClick
		ConvertEmailToSharePointKB(False)
	End Sub

	Private Sub cmdReplyWithKBI_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBI.OnClick
		ReplyEmailWithSharePointKB(False)
	End Sub

	''' <summary>
	''' The E and C variants both call ReplyToCallerOfTicket(True), so the two controls behave the
	''' same way.
	''' </summary>
	Private Sub cmdReplyToCallerE_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyToCallerE.OnClick
		ReplyToCallerOfTicket(True)
	End Sub

	Private Sub cmdReplyToCallerC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyToCallerC.OnClick
		ReplyToCallerOfTicket(True)
	End Sub

	Private Sub cmdReplyToCallerI_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyToCallerI.OnClick
		ReplyToCallerOfTicket(False)
	End Sub

	''' <summary>
	''' Any error from killing the processes is swallowed and cleared, so a failure here is never
	''' raised out of the Quit event.
	''' </summary>
	Private Sub adxOutlookEvents_Quit(sender As Object, e As System.EventArgs) Handles adxOutlookEvents.Quit
		On Error Resume Next
		subKillAllTITProcesses()
		Err.Clear()
		Exit Sub

		subGlobalErrorHandler(Err, Erl, "AddinModule.Outlook_Quit", "")
	End Sub

	Private Sub cmdCheckUpdate_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdCheckUpdate.OnClick
		subCheckUpgrade(False)
	End Sub

	Private Sub cmdSLA_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdSLA.OnClick
		subLoadSection(eAdminSections.ServiceLevel)
	End Sub

	Private Sub cmdCompaniesListE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdCompaniesListE.OnClick
		subLoadSection(eAdminSections.CompaniesList)
	End Sub

	''' <summary>
	''' The early steps run under Resume Next, so an item that is not a MailItem, or whose folder
	''' cannot be read, ends the check without reporting an error.
	''' </summary>
	Private Sub adxOutlookEvents_InspectorClose(sender As Object, inspector As Object, folderName As String) Handles adxOutlookEvents.InspectorClose
		On Error GoTo Err_Handler

		Dim strID As String = ""
		Dim olMailAsParentForm As Outlook.MailItem = Nothing
		Dim olParentfolder As Outlook.MAPIFolder = Nothing
		Dim olDraftFolder As Outlook.MAPIFolder = Nothing

		On Error Resume Next
		olMailAsParentForm = inspector.currentitem
		If Not olMailAsParentForm Is Nothing Then
			strID = olMailAsParentForm.EntryID

			' An empty EntryID means the item has never been stored, so there is no draft to
			' track.
			If strID <> "" Then
				olDraftFolder = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
				olParentfolder = olMailAsParentForm.Parent
				' Both the folder EntryID and the StoreID must match. A Drafts folder in another
				' store with the same folder ID is therefore not treated as the default Drafts
				' folder.
				If olParentfolder.EntryID = olDraftFolder.EntryID And olParentfolder.StoreID = olDraftFolder.StoreID Then
					Dim strCategories As String = olMailAsParentForm.BillingInformation
					' Only drafts whose BillingInformation is exactly "TIT_REPLY" are tracked.
					' From this point on, errors go to the global handler instead of being
					' ignored.
					If strCategories = "TIT_REPLY" Then
						On Error GoTo Err_Handler
						If olMailAsParentForm.Saved = False Then
							'For some reason, Trim(Outlook.MailItem.Saved)=-1
							If olMailAsParentForm.Sent = False Then
								' The dictionary is keyed by EntryID, so closing the same draft
								' twice adds it only once. The timer is enabled on every new entry
								' so that queued drafts get processed.
								If dicDraftMailsToDelete.ContainsKey(strID) = False Then
									dicDraftMailsToDelete.Add(strID, strID)
									fSilentForm.timerDraftMonitor.Enabled = True
								End If
								olMailAsParentForm = Nothing
							End If
						End If
					End If
				End If
				olDraftFolder = Nothing
				olParentfolder = Nothing
			End If
			mRedemption.ReleaseCOM(olMailAsParentForm)
		End If

		Exit Sub
Err_Handler:
		subGlobalErrorHandler(Err, Erl, "Addin.adxOutlookEvents_InspectorClose", "")
	End Sub

	Private Sub cmdOpenKBIDToEditE_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenKBIDToEditE.OnClick
		EditKBArticleInOutlook()
	End Sub

	Private Sub cmdOpenTicketIDToEditE_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOpenTicketIDToEditE.OnClick
		EditTicketInOutlook()
	End Sub

	''' <summary>
	''' The second argument is True for the ViaSearch controls and False for the ID controls, and
	''' the first argument follows the suffix rule.
	''' </summary>
	Private Sub cmdAddToTicketIDE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddToTicketIDE.OnClick
		AddSelectedItemsToExistingTicket(True, False)
	End Sub

	Private Sub cmdAddToTicketIDC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddToTicketIDC.OnClick
		AddSelectedItemsToExistingTicket(True, False)
	End Sub

	Private Sub cmdAddToTicketViaSearchE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddToTicketViaSearchE.OnClick
		AddSelectedItemsToExistingTicket(True, True)
	End Sub

	Private Sub cmdAddToTicketViaSearchC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddToTicketViaSearchC.OnClick
		AddSelectedItemsToExistingTicket(True, True)
	End Sub

	Private Sub cmdAddToTicketViaSearchI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddToTicketViaSearchI.OnClick
		AddSelectedItemsToExistingTicket(False, True)
	End Sub

	Private Sub cmdAddToTicketIDI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAddToTicketIDI.OnClick
		AddSelectedItemsToExistingTicket(False, False)
	End Sub

	Private Sub cmdDraftFolderTickets_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdDraftFolderTickets.OnClick
		NavigateToDraftFolder(eDraftFolder.Tickets)
	End Sub

	Private Sub cmdDraftFolderKB_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdDraftFolderKB.OnClick
		NavigateToDraftFolder(eDraftFolder.KB)
	End Sub

	''' <summary>
	''' eCFLayout.Inspector is stored as layout value 4, and any other input is stored as 3. Errors
	''' from setting the property are ignored.
	''' </summary>
	Public Sub setTicketFormLayOut(intLayout As Integer)
		On Error Resume Next
		If intLayout = eCFLayout.Inspector Then
			TicketForm.InspectorLayout = CType(4, AddinExpress.OL.ADXOlInspectorLayout)
		Else
			TicketForm.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
		End If
		Err.Clear()
	End Sub

	''' <summary>
	''' This reverses setTicketFormLayOut. Value 4 reads back as Inspector, and every other value
	''' reads back as MDI. For example, setting MDI stores 3, and reading 3 returns MDI.
	''' </summary>
	Public Function getTicketFormLayOut() As Integer
		On Error Resume Next
		Dim intLayout As Integer = eCFLayout.Inspector

		If TicketForm.InspectorLayout = CType(4, AddinExpress.OL.ADXOlInspectorLayout) Then
			intLayout = eCFLayout.Inspector
		Else
			intLayout = eCFLayout.MDI
		End If
		Return intLayout

		Err.Clear()
	End Function

	''' <summary>
	''' This follows the same mapping as setTicketFormLayOut, but applies it to KBForm.
	''' </summary>
	Public Sub setKBFormLayOut(intLayout As Integer)
		On Error Resume Next
		If intLayout = eCFLayout.Inspector Then
			KBForm.InspectorLayout = CType(4, AddinExpress.OL.ADXOlInspectorLayout)
		Else
			KBForm.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
		End If
		Err.Clear()
	End Sub

	''' <summary>
	''' This is the inverse of setKBFormLayOut. A layout of 4 gives Inspector, and anything else
	''' gives MDI.
	''' </summary>
	Public Function getKBFormLayOut() As Integer
		On Error Resume Next
		Dim intLayout As Integer = eCFLayout.Inspector

		If KBForm.InspectorLayout = CType(4, AddinExpress.OL.ADXOlInspectorLayout) Then
			intLayout = eCFLayout.Inspector
		Else
			intLayout = eCFLayout.MDI
		End If
		Return intLayout

		Err.Clear()
	End Function

	Private Sub cmdNewKBE_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdNewKBE.OnClick
		CreateNewEmptySharePointKB()
	End Sub

	Private Sub cmdConvertToKBE_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdConvertToKBE.OnClick
		ConvertEmailToSharePointKB(True)
	End Sub

	Private Sub cmdConvertToKBC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdConvertToKBC.OnClick
		ConvertEmailToSharePointKB(True)
	End Sub

	Private Sub cmdReplyWithKBE_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBE.OnClick
		ReplyEmailWithSharePointKB(True)
	End Sub

	Private Sub cmdReplyWithKBC_OnClick(sender As System.Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBC.OnClick
		ReplyEmailWithSharePointKB(True)
	End Sub

	''' <summary>
	''' The second argument separates the two outcomes. Resolved controls pass False and Reject
	''' controls pass True.
	''' </summary>
	Private Sub cmdResolvedE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdResolvedE.OnClick
		MarkCompleteTicket(True, False)
	End Sub

	Private Sub cmdResolvedC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdResolvedC.OnClick
		MarkCompleteTicket(True, False)
	End Sub

	Private Sub cmdRejectE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRejectE.OnClick
		MarkCompleteTicket(True, True)
	End Sub

	Private Sub cmdRejectC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRejectC.OnClick
		MarkCompleteTicket(True, True)
	End Sub

	Private Sub cmdResolvedI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdResolvedI.OnClick
		MarkCompleteTicket(False, False)
	End Sub

	Private Sub cmdRejectI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRejectI.OnClick
		MarkCompleteTicket(False, True)
	End Sub

	Private Sub cmdKBSiteE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdKBSiteE.OnClick
		subKBSite()
	End Sub

	Private Sub cmdSupportSubscriptionE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdSupportSubscriptionE.OnClick
		subCheckSupportSubscription()
	End Sub

	Private Sub cmdKBMenuE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdKBMenuE.OnClick
		ReplyEmailWithSharePointKB(True)
	End Sub

	Private Sub cmdNewE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdNewE.OnClick
		subGenerateNewEmptyTicket("")
	End Sub

	Private Sub cmdEditMenuE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdEditMenuE.OnClick
		AddCommentToPublishedSharePointItem(True)
	End Sub

	Private Sub cmdEditMenuI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdEditMenuI.OnClick
		AddCommentToPublishedSharePointItem(False)
	End Sub

	Private Sub cmdOutgoingAccounts_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdOutgoingAccounts.OnClick
		SetOutgoingAccounts()
	End Sub

	''' <summary>
	''' The menu is rebuilt every time the dropdown is created, so changes to the configured mail
	''' lists appear the next time it opens.
	''' </summary>
	Private Sub dnTicketLists_OnCreate(sender As Object, e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnTicketLists.OnCreate
		ListAllTicketListsInDropDownRibbon(e, "cmdRibbonButtonNavigateTicketListsE")
	End Sub

	''' <summary>
	''' This fills the dynamic menu with one button per configured mail list. Each button's Id is
	''' built from strName plus a counter that starts at 1, for example
	''' "cmdRibbonButtonNavigateTicketListsE1". The list key goes into SuperTip, which
	''' ExecuteNavigateKBFolderRibbon reads later.
	''' </summary>
	Private Sub ListAllTicketListsInDropDownRibbon(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, strName As String)
		On Error GoTo Err_Handler

		Dim btnCurr As AddinExpress.MSO.ADXRibbonButton = Nothing
		Dim objCurrConfObj As cConfiguredList
		Dim discoList As cConfiguredLists
		Dim intComputedIndex As Integer
		Dim intCount As Integer = 0

		' Clearing first removes the buttons from the previous build, so repeated openings do not
		' pile up duplicate items.
		e.Clear()

		discoList = objTeamSettings.objConfiguredListsMail
		intComputedIndex = 0
		On Error GoTo Err_Handler
		intCount = discoList.DicList.Count
		If intCount > 0 Then
			For Each objCurrConfObj In discoList.DicList.Values
				' The first Nothing entry stops the loop. Any lists after it in the dictionary get
				' no button.
				If objCurrConfObj Is Nothing Then
					Exit For
				Else
					intComputedIndex += 1
				End If

				Dim strKey As String = GetKeyFromConfiguredListObject(objCurrConfObj)
				' Passing components lets the button be created with the module's component
				' container.
				btnCurr = New AddinExpress.MSO.ADXRibbonButton(components)
				With btnCurr
					.Caption = GetKeyFromConfiguredListObject(objCurrConfObj)
					.ImageMso = "AccessListCustom"
					.Id = strName & intComputedIndex
					.SuperTip = strKey
					.Description = "Open SharePoint list '" & objCurrConfObj.ListName & "' under " & objCurrConfObj.ListSiteURL
				End With
				' Every generated button shares one handler, which tells them apart only by their
				' SuperTip.
				AddHandler btnCurr.OnClick, AddressOf ExecuteNavigateKBFolderRibbon
				e.AddControl(btnCurr)
			Next
		End If

		' Visibility depends on the dictionary count, not on how many buttons were actually added.
		' A dictionary whose first value is Nothing leaves the dropdown visible but empty.
		If intCount > 0 Then
			dnTicketLists.Visible = True
		Else
			dnTicketLists.Visible = False
		End If

		' Invalidating the dropdown, its group and its tab makes the ribbon query them again, so
		' the new visibility and items take effect.
		CType(dnTicketLists, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
		CType(objExplorerRibbonTabGroup, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
		CType(objExplorerRibbonTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()

		Exit Sub
Err_Handler:
		subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllTicketListsInDropDownRibbon", "")
	End Sub

	''' <summary>
	''' The list key is taken from the clicked button's SuperTip. If sender is not a ribbon button,
	''' the cast fails under Resume Next and strType stays Nothing. VB treats Nothing as equal to
	''' "", so no navigation happens.
	''' </summary>
	Private Sub ExecuteNavigateKBFolderRibbon(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
		On Error Resume Next
		Dim strType As String
		Dim btnCurr As AddinExpress.MSO.ADXRibbonButton = sender

		strType = btnCurr.SuperTip

		If strType <> "" Then NavigateToKBFolder_Ribbon(strType)

		Err.Clear()
		Exit Sub

		subGlobalErrorHandler(Err, Erl, "Addin.ExecuteNavigateKBFolderRibbon", "")
	End Sub

	Private Sub cmdGroupAlerts_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdGroupAlerts.OnClick
		SetGroupAlerts()
	End Sub

	''' <summary>
	''' Reflection writes -1 into the non-public instance field currentViewID of FM during its
	''' initialization. This bypasses FM's public members, so it only works while that field exists
	''' with that name.
	''' </summary>
	Private Sub FM_OnInitialize() Handles FM.OnInitialize
		FM.GetType().InvokeMember("currentViewID", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.SetField, Nothing, FM, New Object() {-1})
	End Sub

End Class
