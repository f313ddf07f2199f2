' Turns string messages sent to the Outlook add-in into actions. Pipe-separated messages choose an
' enPostProcessing action and an item EntryID, while plain numeric codes re-read settings, refresh
' the ribbon or show a taskbar popup. Item display looks up the EntryID in the store of the
' default Drafts folder. Four-digit token prefixes followed by an ID are mapped to localized popup
' text, with [ID] replaced by the rest of the token. Each routine reports errors to
' subGlobalErrorHandler along with Erl.
Option Strict Off
Option Explicit On

Imports ELREVAN.SharedCode
Imports Outlook = Microsoft.Office.Interop.Outlook
Public Module mPipes
	'Sync Items
	Public Const strNewItemToken As String = "9100"
	Public Const strUpdatedItemToken As String = "9200"
	Public Const strResolvedItemToken As String = "9300"
	Public Const strCommentAddedToken As String = "9400"
	Public Const strNewKBToken As String = "9500"
	Public Const strReopeningItemToken As String = "9600"
	Public Const strRejectedItemToken As String = "9700"
	Public Const strTicketIDNoLongerExist As String = "9900"
	
	Public Sub PopupMessage(ByVal strMsg As String, Optional ByVal strTitle As String = "Personal Knowledgebase Add-in")
10:
		On Error GoTo PROC_ERR
		
		' The message is dropped silently unless HidePopupMessage is 0 and the popup form exists.
		If objTeamSettings.HidePopupMessage = 0 Then
			'Display popup message in taskbar
20:
			If fPopupMessage Is Nothing = False Then
120:
				fPopupMessage.PopupSystrayBalloonInteractive(strMsg, strTitle)
140:
			End If
		End If
		
PROC_EXIT: 
150:
		Exit Sub
		
PROC_ERR: 
160:
        Call subGlobalErrorHandler(Err, Erl, "SettingsData.PopupMessage", "")
	End Sub
	
	Public Sub DisplayOutlookItem(ByVal EntryID As String)
10:
		On Error GoTo PROC_ERR
		
		Dim objItem As Outlook.PostItem
		Dim MDrafts As Outlook.MAPIFolder
		
20:
		objItem = Nothing
30:
		MDrafts = Nothing
50:
		MDrafts = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
		
90:
		If MDrafts Is Nothing = False Then
100:
			' With Resume Next, a lookup that raises an error, including an item that will not
			' convert to a PostItem, leaves objItem as Nothing, so Display is skipped instead of
			' reaching PROC_ERR.
			On Error Resume Next
110:
			objItem = ounCurrNameSpace.GetItemFromID(EntryID, MDrafts.StoreID)
			
120:
			If objItem Is Nothing = False Then
130:
				objItem.Display()
140:
			End If
			
150:
			ReleaseCOM(objItem)
160:
			objItem = Nothing
170:
		End If
180:
		MDrafts = Nothing
		
PROC_EXIT: 
190:
		Exit Sub
		
PROC_ERR: 
200:
        Call subGlobalErrorHandler(Err, Erl, "SettingsData.DisplayOutlookItem", "")
	End Sub
	
	Public Sub DisplayDraftMailItem(ByVal EntryID As String)
10:
		On Error GoTo PROC_ERR
		
		Dim objItem As Outlook.MailItem
		Dim MDrafts As Outlook.MAPIFolder
		
20:
		objItem = Nothing
30:
		MDrafts = Nothing
		
40:
		' Unlike DisplayOutlookItem, Resume Next is already on before the Drafts lookup, so a
		' failure to get the folder is ignored too.
		On Error Resume Next
50:
		MDrafts = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
		
60:
		If MDrafts Is Nothing = False Then
70:
			On Error Resume Next
80:
			objItem = ounCurrNameSpace.GetItemFromID(EntryID, MDrafts.StoreID)
			
90:
			If objItem Is Nothing = False Then
100:
				objItem.Display()
110:
			End If
			
120:
			ReleaseCOM(objItem)
130:
			objItem = Nothing
140:
		End If
150:
		MDrafts = Nothing
		
PROC_EXIT: 
160:
		Exit Sub
		
PROC_ERR: 
170:
        Call subGlobalErrorHandler(Err, Erl, "SettingsData.DisplayDraftMailItem", "")
	End Sub
	
	Public Sub InterProcessMessages(ByVal iMsg As String)
10:
		On Error GoTo PROC_ERR
		
20:
        Dim strErrMsg As String
        strErrMsg = ""
30:
        Dim strErrTitle As String
        strErrTitle = ""
40:
50:
		
		Dim x As Integer
        Dim strIMsg As String
        strIMsg = ""
		
60:
		' Three or more fields, as in action|EntryID|savedEntryID, dispatch an action, while
		' exactly two fields keep only the first field for the numeric code handling below.
		If InStr(iMsg, "|") > 0 Then
70:
80:
			Dim arrStars() As String
			arrStars = Split(iMsg, "|")
90:
			If UBound(arrStars) > 1 Then
100:
110:
120:
130:
				
				Dim bToggle As Boolean
				Dim PostProcessing As enPostProcessing
140:
				' Because Option Strict is Off, the text is converted to the enum implicitly, so a
				' non-numeric first field raises an error and jumps to PROC_ERR.
				PostProcessing = Trim(arrStars(0))
150:
				Dim strEntryID As String
				strEntryID = Trim(arrStars(1))
160:
				Select Case PostProcessing
					Case enPostProcessing.SendEmail
170:
						Dim strStoreID As String
						Dim strSavedEmailEntryID As String
						Dim MDrafts As Outlook.MAPIFolder
180:
						MDrafts = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
190:
						' UBound > 1 guarantees this third field exists, and the Drafts store ID
						' goes with it so the saved email is looked up in that store.
						strSavedEmailEntryID = Trim(arrStars(2))
200:
						strStoreID = MDrafts.StoreID
210:
						SendSavedEmail(strEntryID, strStoreID, strSavedEmailEntryID)
240:
                    Case enPostProcessing.DisplayKB
250:
                        DisplayOutlookItem(strEntryID)
260:
						
                    Case enPostProcessing.DisplayMail
270:
                        DisplayDraftMailItem(strEntryID)
300:
                    Case enPostProcessing.ClickSendReceiveNowButton
310:
                        ClickSendReceiveButtonInOutlook()
360:
                    Case enPostProcessing.AddResponseFlagToMail
370:
380:
390:
400:
                    Case enPostProcessing.QuicklySaveResponseFlagToMail
410:
420:
                    Case Else
430:
                        MsgBox("NOt TRAPPED - " & iMsg)
440:
						
				End Select
450:
				' Action messages end here and never reach the numeric code handling.
				Exit Sub
460:
			Else
470:
				strIMsg = CStr(arrStars(0))
480:
			End If
490:
		End If
500:
		
		' Non-numeric text skips all code handling and is shown as a plain popup in the final Else
		' branch.
		If IsNumeric(strIMsg) Then
510:
			' A numeric string too large for an Integer, such as "9400123", overflows CInt, and
			' because the error is cleared, x keeps its initial 0.
			On Error Resume Next
520:
			x = CInt(strIMsg)
530:
			Err.Clear()
540:
			On Error GoTo PROC_ERR
550:
			
			If x = 555 Then
560:
				objTeamSettings.ReadSettingsFromRegistry()
570:
				RefreshRibbonControls()
700:
			ElseIf x = 1 Then 
710:
				objTeamSettings.ReadSettingsFromRegistry()
720:
730:
740:
750:
			ElseIf x = 999999 Then 
770:
780:
			ElseIf x = 444444 Then 
790:
				strErrMsg = LANG_LICENSE_APPLIED_CONFIRMATION
800:
				strErrTitle = LANG_LICENSE_ACTIVATED
810:
				Call PopupMessage(strErrMsg, strErrTitle)
820:
			ElseIf x = 333333 Then 
830:
				strErrMsg = LANG_TRIAL_EXTENSION_CONFIRMATION
840:
				strErrTitle = LANG_TRIAL_EXTENDED
850:
				Call PopupMessage(strErrMsg, strErrTitle)
860:
			Else
870:
				' Codes not matched above are tried as tokens, so "9400123" yields the
				' comment-added text for ID 123 and sets strErrTitle to the add-in name.
				strErrMsg = getMessageToDisplayOnSharePointAction(strIMsg, strErrTitle)
880:
				If strErrMsg <> "" Then
890:
					Call PopupMessage(strErrMsg, strErrTitle)
900:
				Else
910:
					On Error GoTo PROC_ERR
920:
					' When no token text applies, x of 0 shows the saved-successfully popup, which
					' also covers an overflowed code whose prefix has no message.
					If x = 0 Then
930:
						strIMsg = LANG_CHANGED_SAVED_SUCCESSFUL
940:
						Call PopupMessage(strIMsg)
950:
960:
970:
980:
					End If
990:
				End If
1000:
				' The ribbon is refreshed for every code that reaches this branch, whether or not
				' a popup was shown.
				RefreshRibbonControls()
1010:
			End If
1020:
		Else
1030:
			Call PopupMessage(strIMsg)
1040:
		End If
		
PROC_EXIT: 
1050:
		Exit Sub
		
PROC_ERR: 
1060:
        Call subGlobalErrorHandler(Err, Erl, "Main.InterProcessMessages", "")
	End Sub
	
	Public Function getMessageToDisplayOnSharePointAction(ByVal strToken As String, ByRef strHeader As String) As String
		'''''"''''''''''''''''''''''''''''''''''''''''''''''''''''''
		'''' Updated: 09/30/2014
		''''''''
10:
20:
		Dim strID As String
		Dim strMSG As String
		strMSG = ""
		
30:
		On Error GoTo PROC_ERR
40:
		' A token of four or fewer characters gives an empty ID and returns empty text, leaving
		' the caller's strHeader untouched.
		strID = Mid(strToken, 5)
50:
		If strID = "" Then
			getMessageToDisplayOnSharePointAction = ""
			Exit Function
		End If
		
		strHeader = "Personal Knowledgebase Add-in"
		
60:
		' Only the comment-added, new-KB and no-longer-exists prefixes produce text, so any other
		' prefix returns empty text while the header has already been set.
		If Left(strToken, 4) = strNewItemToken Then
70:
80:
90:
		ElseIf Left(strToken, 4) = strUpdatedItemToken Then 
100:
110:
120:
		ElseIf Left(strToken, 4) = strResolvedItemToken Then 
130:
140:
150:
		ElseIf Left(strToken, 4) = strCommentAddedToken Then 
160:
			strMSG = Replace(LANG_NEW_COMMENT_ADDED_TO_TICKET_IN_SP, "[ID]", strID)
170:
180:
		ElseIf Left(strToken, 4) = strNewKBToken Then 
190:
			strMSG = Replace(LANG_NEW_KB_PUBLISHED_IN_SP, "[ID]", strID)
200:
210:
		ElseIf Left(strToken, 4) = strTicketIDNoLongerExist Then 
220:
			strMSG = Replace(LANG_TICKET_NO_LONGER_EXISTS_IN_SP, "[ID]", strID)
230:
300:
		ElseIf strToken = "70001" Then 
310:
320:
330:
		End If
340:
		getMessageToDisplayOnSharePointAction = strMSG
		
PROC_EXIT: 
		
		Exit Function
		
PROC_ERR: 
360:
		Call subGlobalErrorHandler(Err, Erl, "Main.getMessageToDisplayOnSharePointAction", "")
	End Function
	

	Public Sub RefreshRibbonControls()
10:
		On Error GoTo PROC_ERR
		
		' Nothing happens when no add-in instance has been stored.
		If objAddinInstance Is Nothing = False Then
50:
			objAddinInstance.InvalidateRibbon()
		End If
PROC_EXIT: 
60:
		Exit Sub
		
PROC_ERR: 
70:
        Call subGlobalErrorHandler(Err, Erl, "Main.DeleteItemsFromSharePoint", "")
	End Sub
	
End Module
