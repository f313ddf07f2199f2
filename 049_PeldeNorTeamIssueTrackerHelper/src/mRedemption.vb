' Wraps Outlook items and address-book lookups in Redemption objects so the add-in can read
' senders, bodies and named properties, resolve addresses, and send, display or delete mail. Every
' caller shares two module-level objects. One is objRdoSession, which StartRdoSession creates
' lazily. The other is objRedemption, the MAPI utilities object that funcStartRedemption creates
' lazily. Both are built through the RedemptionLoaded loader and given REDEMPTIONKEY before use.
' Most functions either reopen an Outlook item by EntryID and its folder's StoreID or wrap it in a
' Safe* item, then read or act on it. Errors are either swallowed around single calls with Resume
' Next or routed to subGlobalErrorHandler, which usually leaves the function returning its type's
' default value.
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook


Public Module mRedemption

	Public Enum enOutlookCurrentUserInfo
		UserName = 0
		Email = 1
	End Enum

	Public Const REDEMPTIONKEY As String = "YOUR_REDEMPTION_AUTH_KEY"
	Public Bit64App As Boolean = False
	''' <summary>
	''' Factory for every Redemption object in this module (sessions, Safe* items, address lists);
	''' StartRdoSession and funcStartRedemption recreate it if it has been set to Nothing.
	''' </summary>
	Public RedemptionLoaded As New cAMTLibLoader
	''' <summary>
	''' Shared MAPI utilities object; funcStartRedemption creates it, subShutdownRedemption calls
	''' Cleanup on it and clears it, and later callers recreate it on demand.
	''' </summary>
	Public objRedemption As Object = Nothing
	''' <summary>
	''' Cache filled by GetOutlookCurrentUser; once it is non-empty that routine returns at once
	''' without looking up the user again.
	''' </summary>
	Public OutlookCurrentUserName As String
	Public OutlookCurrentUserEmail As String
	''' <summary>
	''' Shared RDO session reused by every function that calls StartRdoSession;
	''' subShutdownRdoSession only drops the reference, so the next StartRdoSession builds and logs
	''' on a new one.
	''' </summary>
	Public objRdoSession As Object = Nothing


	''' <summary>
	''' Reopens an Outlook item as an RDO message, sets its sender from the team settings or
	''' strFromAddress, and sends it through Redemption. It returns True only when a message was
	''' found and Send did not raise error code &amp;H80004005. The item must already be saved,
	''' because it is looked up by EntryID.
	''' </summary>
	Public Function SendOutgoingMailRDO2(ByRef ouiOutGoingEmail As Object, Optional strFromAddress As String = "") As Boolean

		On Error GoTo L2

		Dim oaSentMail As Object = Nothing
		Dim SentMailEntryID As String = ""
		Dim blnSuccess As Boolean = False

		If StartRdoSession() = False Then Exit Function

		On Error Resume Next

		' Reading Parent.StoreID can fail, for example when there is no parent folder; Resume Next
		' leaves the ID empty so the lookup below falls back to the session's default store.
		SentMailEntryID = ouiOutGoingEmail.Parent.StoreID

		Err.Clear()
		On Error Resume Next
		If SentMailEntryID <> "" Then
			oaSentMail = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID, SentMailEntryID)
		Else
			oaSentMail = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID)
		End If
		Err.Clear()

		On Error GoTo L2

		If oaSentMail IsNot Nothing Then

			subAssignCommonEmailAddressRDO(oaSentMail, strFromAddress)
			On Error Resume Next
			oaSentMail.Send()

			' Only this one error code is treated as a failed send and returns False. Resume Next
			' is still active here, so any other Send error falls through to True.
			If Err.Number = &H80004005 Then

				Err.Clear()
				Exit Function

			End If

			blnSuccess = True

		End If

		' ReleaseCOM does nothing while intOutlookVersion is 0, so in that case only the local
		' reference is cleared on the next line.
		ReleaseCOM(oaSentMail)
		oaSentMail = Nothing

		Return blnSuccess

		Exit Function

L2:
		subGlobalErrorHandler(Err, Erl(), "Redemption.SendOutgoingMailRDO2", "")


	End Function

	''' <summary>
	''' Opens the item through the RDO session by EntryID (and StoreID when the parent folder
	''' exposes one) and deletes that RDO message. It returns True only when Delete raised no error.
	''' An item with no EntryID, for example one never saved, is never looked up, and the function
	''' returns False.
	''' </summary>
	Public Function DeleteItemFromOutlookPermanently(ouiOutlookItem As Object) As Boolean

		On Error GoTo L1

		Dim blnDeleted As Boolean = False
		Dim objItem As Object = Nothing

		If StartRdoSession() = False Then Exit Function

		Dim strStoreID As String = ""
		Dim strEntryID As String = ""

		On Error Resume Next

		strEntryID = ouiOutlookItem.EntryID
		strStoreID = ouiOutlookItem.Parent.StoreID

		Err.Clear()
		On Error Resume Next

		If strEntryID <> "" Then
			If strStoreID <> "" Then
				objItem = objRdoSession.GetMessageFromID(strEntryID, strStoreID)
			Else
				objItem = objRdoSession.GetMessageFromID(strEntryID)
			End If
		End If

		If objItem IsNot Nothing Then
			On Error Resume Next
			objItem.Delete()

			If Err.Number = 0 Then
				blnDeleted = True
			End If

			Err.Clear()
		End If

		ReleaseCOM(objItem)
		objItem = Nothing

		Return blnDeleted

		Exit Function

L1:
		subGlobalErrorHandler(Err, Erl(), "Redemption.DeleteItemFromOutlookPermanently", "")

	End Function


	''' <summary>
	''' Same send path as SendOutgoingMailRDO2, but the caller supplies the EntryID and StoreID
	''' directly and no From address is passed. The sender therefore comes from the common account
	''' only when intAccountOutgoingMails is 1.
	''' </summary>
	Public Function SendOutgoingMailRDO(strMailEntryID As String, strMailStoreID As String) As Boolean

		On Error GoTo L2

		Dim oaSentMail As Object = Nothing
		Dim blnSuccess As Boolean = False

		If StartRdoSession() = False Then Exit Function

		On Error Resume Next
		If strMailStoreID <> "" Then
			oaSentMail = objRdoSession.GetMessageFromID(strMailEntryID, strMailStoreID)
		Else
			oaSentMail = objRdoSession.GetMessageFromID(strMailEntryID)
		End If
		Err.Clear()

		On Error GoTo L2

		If oaSentMail IsNot Nothing Then

			subAssignCommonEmailAddressRDO(oaSentMail)
			On Error Resume Next
			oaSentMail.Send()

			If Err.Number = &H80004005 Then

				Err.Clear()
				Exit Function

			End If

			blnSuccess = True

		End If

		oaSentMail = Nothing
		Return blnSuccess

		Exit Function

L2:
		subGlobalErrorHandler(Err, Erl(), "Redemption.SendOutgoingMailRDO", "")


	End Function


	''' <summary>
	''' Chooses the sending identity. When intAccountOutgoingMails is 1, the common account is used
	''' and strFrom is ignored; otherwise strFrom is used. A name that resolves to an address entry
	''' is set as SentOnBehalfOf. Otherwise a value containing "@" goes to
	''' SentOnBehalfOfEmailAddress and any other value to SentOnBehalfOfName. An empty choice leaves
	''' the mail untouched. No return value is ever assigned, and the callers here use it as a
	''' procedure.
	''' </summary>
	Public Function subAssignCommonEmailAddressRDO(ByRef ouiNewMail As Object, Optional strFrom As String = "") As String

		Dim strEmailAddress As String = ""
		Dim ooaAddressEntry As Object = Nothing

		On Error GoTo L0

		If objTeamSettings.intAccountOutgoingMails = 1 Then

			' With the shared-account setting on but no common account configured, the address
			' stays empty and the mail keeps its own sender.
			If objTeamSettings.strCommonAccount <> "" Then
				strEmailAddress = objTeamSettings.strCommonAccount
			End If

		Else
			strEmailAddress = strFrom
		End If

		If strEmailAddress <> "" Then
			ooaAddressEntry = getRDOAddressEntryOfThisUser(strEmailAddress)
		End If

		If ooaAddressEntry IsNot Nothing Then
			With ouiNewMail
				.SentOnBehalfOf = ooaAddressEntry
			End With

		Else

			If strEmailAddress <> "" Then

				With ouiNewMail
					If InStr(strEmailAddress, "@") > 0 Then
						.SentOnBehalfOfEmailAddress = strEmailAddress

					Else
						.SentOnBehalfOfName = strEmailAddress

					End If
				End With

			End If
		End If

		ooaAddressEntry = Nothing

		Exit Function

L0:
		subGlobalErrorHandler(Err, Erl(), "Redemption.subAssignCommonEmailAddressRDO", "")

	End Function

	''' <summary>
	''' Resolves strUser through the session address book and returns the first candidate whose Name
	''' or SMTPAddress equals strUser ignoring case. For example, "SUPPORT" matches an entry named
	''' "Support". Partial matches that ResolveNameEx offers are rejected, and the result is
	''' Nothing.
	''' </summary>
	Public Function getRDOAddressEntryOfThisUser(strUser As String)

		On Error GoTo L2

		Dim ooaAddress As Object = Nothing
		Dim ooaAddressList As Object = Nothing
		Dim oaUserEntry As Object = Nothing

		If StartRdoSession() = False Then Exit Function

		On Error Resume Next

		' ResolveNameEx may raise when nothing matches; Resume Next turns that into a Nothing
		' list, which the check below handles.
		ooaAddressList = objRdoSession.AddressBook.ResolveNameEx(strUser)

		Err.Clear()
		On Error GoTo L2

		If ooaAddressList IsNot Nothing Then
			If ooaAddressList.Count > 0 Then
				For Each ooaAddress In ooaAddressList

					If LCase(ooaAddress.Name) = LCase(strUser) _
						Or LCase(ooaAddress.SMTPAddress) = LCase(strUser) Then

						oaUserEntry = ooaAddress

						Exit For
					End If

				Next
			End If
		End If

		Return oaUserEntry

		Exit Function

L2:
		subGlobalErrorHandler(Err, Erl(), "Redemption.getRDOAddressEntryOfThisUser", "")

	End Function

	''' <summary>
	''' Resolves a sender name or address in three stages: the session address book first, then the
	''' GAL, then the personal address book. Each later stage runs only if the earlier one produced
	''' no list. On a case-insensitive match of Name or SMTPAddress, Exit For leaves that entry in
	''' ooaAddress, which is what the function returns.
	''' </summary>
	Public Function GetRDOAddressEntryFromSenderMail(strUserOrEmail As String)

		Dim ooaAddress As Object = Nothing
		Dim ooaAddressList As Object = Nothing

		On Error GoTo L2

		If StartRdoSession() = False Then Exit Function

		On Error Resume Next

		ooaAddressList = objRdoSession.AddressBook.ResolveNameEx(strUserOrEmail)

		Err.Clear()

		If ooaAddressList Is Nothing Then
			' Resume Next from the earlier statement is still active through the PAB attempt, so a
			' missing GAL or PAB just leaves the list as Nothing.
			On Error Resume Next
			ooaAddressList = objRdoSession.AddressBook.GAL.ResolveNameEx(strUserOrEmail)
		End If

		If ooaAddressList Is Nothing Then
			ooaAddressList = objRdoSession.AddressBook.PAB.ResolveNameEx(strUserOrEmail)
		End If

		Err.Clear()
		On Error GoTo L2

		If ooaAddressList IsNot Nothing Then
			If ooaAddressList.Count > 0 Then
				For Each ooaAddress In ooaAddressList

					If LCase(ooaAddress.Name) = LCase(strUserOrEmail) _
						Or LCase(ooaAddress.SMTPAddress) = LCase(strUserOrEmail) Then

						Exit For

					End If

				Next
			End If
		End If

		ooaAddressList = Nothing
		Return ooaAddress

		Exit Function

L2:
		subGlobalErrorHandler(Err, Erl(), "GetAddressEntryFromSenderMail", "")

	End Function

	''' <summary>
	''' Reopens the Outlook item as an RDO message, applies the same sender rules as the send path,
	''' and shows the message window instead of sending it. It returns True when Display raised no
	''' error.
	''' </summary>
	Public Function DisplayOutgoingMailRDO(ByRef ouiOutGoingEmail As Object, Optional strFromAddress As String = "") As Boolean

		On Error GoTo L1

		Dim ooaNewMail As Object = Nothing
		Dim strStoreID As String = ""
		Dim blnSuccess As Boolean = False

		If StartRdoSession() = False Then Exit Function

		On Error Resume Next
		strStoreID = ouiOutGoingEmail.Parent.StoreID

		On Error Resume Next
		If strStoreID <> "" Then
			ooaNewMail = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID, strStoreID)
		Else
			ooaNewMail = objRdoSession.GetMessageFromID(ouiOutGoingEmail.EntryID)
		End If

		Err.Clear()
		On Error GoTo L1

		If ooaNewMail IsNot Nothing Then

			subAssignCommonEmailAddressRDO(ooaNewMail, strFromAddress)

			On Error Resume Next
			ooaNewMail.display

			If Err.Number = 0 Then
				blnSuccess = True
			End If

			Err.Clear()
		End If

		ooaNewMail = Nothing

		Return blnSuccess

		Exit Function

L1:
		subGlobalErrorHandler(Err, Erl(), "Redemption.DisplayOutgoingMailRDO", "")


	End Function

	''' <summary>
	''' Opens an existing item through the RDO session by EntryID and StoreID and displays it
	''' without touching the sender. A lookup that returns nothing shows a message box and returns
	''' False.
	''' </summary>
	Public Function DisplayOutlookItemViaRDO(ouiItem As Object) As Boolean

		On Error GoTo L1

		Dim ooaEmail As Object = Nothing
		Dim strStoreID As String = ""
		Dim blnSuccess As Boolean = False

		If StartRdoSession() = False Then Exit Function

		On Error Resume Next
		strStoreID = ouiItem.Parent.StoreID

		On Error Resume Next
		If strStoreID <> "" Then
			ooaEmail = objRdoSession.GetMessageFromID(ouiItem.EntryID, strStoreID)
		Else
			ooaEmail = objRdoSession.GetMessageFromID(ouiItem.EntryID)
		End If

		Err.Clear()
		On Error GoTo L1

		If ooaEmail IsNot Nothing Then

			On Error Resume Next
			ooaEmail.display

			If Err.Number = 0 Then
				blnSuccess = True
			End If

			Err.Clear()
		Else
			MsgBox("FAILED RDO")
		End If

		ooaEmail = Nothing


		Return blnSuccess

		Exit Function

L1:
		subGlobalErrorHandler(Err, Erl(), "Redemption.DisplayOutlookItemViaRDO", "")

	End Function

	''' <summary>
	''' Resolves a name or address through a recipient on the MAPI utilities object. A value is
	''' produced only for Exchange ("EX") address entries; other types return an empty string.
	''' blnEmail False prefers the SMTP value passed back by reference from
	''' GetSMTPAddressFromRecipient, falling back to the entry name. blnEmail True prefers that
	''' function's return value, falling back to the entry's SmtpAddress.
	''' </summary>
	Public Function GetMailboxNameOREmail(strNameEmail As String, Optional blnEmail As Boolean = False) As String

		Dim ooaRecipient As Object = Nothing
		Dim ooaAddressEntry As Object = Nothing
		Dim strSMTPAddress As String = ""
		Dim strEmailAddress As String = ""
		Dim strName As String = ""

		On Error Resume Next

		If funcStartRedemption() = False Then Exit Function

		ooaRecipient = objRedemption.CreateRecipient(strNameEmail)
		If ooaRecipient IsNot Nothing Then
			ooaRecipient.Resolve()
			ooaAddressEntry = ooaRecipient.AddressEntry
			If ooaAddressEntry IsNot Nothing Then
				If ooaAddressEntry.Type = "EX" Then
					strEmailAddress = GetSMTPAddressFromRecipient(ooaRecipient, strSMTPAddress)
					If Not blnEmail Then
						If strSMTPAddress <> "" Then
							strName = strSMTPAddress
						Else
							strName = ooaAddressEntry.Name
						End If
					Else
						If strEmailAddress <> "" Then
							strName = strEmailAddress
						Else
							strName = ooaAddressEntry.SmtpAddress
						End If
					End If
				End If
			End If
		End If

		ooaRecipient = Nothing
		ooaAddressEntry = Nothing

		' Calls Cleanup on the shared objRedemption and clears it, so callers that rely on it
		' afterwards must go through funcStartRedemption again; GetFieldValueFromItem and
		' SetFieldValueToItem do this on their own.
		subShutdownRedemption()

		Return strName

		Err.Clear()

	End Function


	''' <summary>
	''' Creates the shared RDO session once and returns True while it exists. In add-in mode it
	''' attaches to the running namespace's MAPIOBJECT so it shares Outlook's logon; otherwise it
	''' calls Logon. It returns False when the loader yields no session or when an error reaches L0.
	''' </summary>
	Public Function StartRdoSession() As Boolean

		On Error GoTo L0

		StartRdoSession = False

		If RedemptionLoaded Is Nothing Then RedemptionLoaded = New cAMTLibLoader

		If objRdoSession Is Nothing Then
			'Initialize RDOSession
			objRdoSession = RedemptionLoaded.new_RDOSession()
			If Not objRdoSession Is Nothing Then
				objRdoSession.AuthKey = REDEMPTIONKEY


				If blnAddinMode Then
					objRdoSession.MAPIOBJECT = ounCurrNameSpace.MAPIOBJECT
				Else
					objRdoSession.Logon()
				End If

				If Err.Number Then
					StartRdoSession = False
				Else
					StartRdoSession = True
				End If

			End If
		Else
			StartRdoSession = True
		End If

		Exit Function

L0:
		' This one COM error code gets a dedicated prompt about a setup built for the other
		' bitness, and choosing OK opens the help article through ExecuteShell. Every other error
		' goes to the global handler, and the function returns False either way.
		If Err.Number = &H800401FA Then

			Select Case MsgBox("It seems like you have installed the wrong setup (meant for 64 bit Outlook) on your system." & vbCrLf & "To fix this error, refer to KB article #224. Click OK to open this KB article in your web browser", MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel, "Team Issue Tracker Helper")

				Case MsgBoxResult.Ok
					Dim strURL As String = "https://www.vendor.example/KB/index.php?option=com_content&view=article&id=224"
					ExecuteShell(strURL)
			End Select

		ElseIf Err.Number Then
			subGlobalErrorHandler(Err, Erl(), "Helper.StartRdoSession", "")

		End If


	End Function

	''' <summary>
	''' Only drops the reference; no logoff or cleanup is called on the session.
	''' </summary>
	Public Sub subShutdownRdoSession()

		objRdoSession = Nothing

	End Sub


	''' <summary>
	''' Resolves a display name to an SMTP address. It takes SmtpAddress when it contains "@",
	''' otherwise it reads a fixed MAPI property tag from the address entry. It returns an empty
	''' string when the name does not resolve.
	''' </summary>
	Public Function GetSMTPAddressFromUserName(SenderName As String) As String

		Dim objAddressEntry As Object = Nothing
		Dim strSMTPAddress As String = ""
		Dim objRecipient As Object = Nothing

		On Error GoTo L1

		' The Boolean result is ignored; the Nothing check on objRedemption below decides whether
		' a recipient can be created.
		funcStartRedemption()
		If objRedemption IsNot Nothing Then
			objRecipient = objRedemption.CreateRecipient(SenderName)
		End If


		If objRecipient IsNot Nothing Then

			objRecipient.Resolve()

			On Error Resume Next
			objAddressEntry = objRecipient.AddressEntry
			If objAddressEntry IsNot Nothing Then
				strSMTPAddress = objAddressEntry.SmtpAddress
				If strSMTPAddress = "" Or InStr(strSMTPAddress, "@") = 0 Then
					strSMTPAddress = objAddressEntry.Fields(&H39FE001E)
				End If
			End If

		End If

		Return strSMTPAddress

		Exit Function

L1:
		subGlobalErrorHandler(Err, Erl(), "GetSMTPAddressFromUserName", "")

	End Function

	''' <summary>
	''' Fills the cached current-user name and email once. It first tries the loader's safe
	''' current-user object; failing that, it reads CurrentUser from the shared RDO session, which
	''' must already have been started. The email is the SMTP address, or the raw Address when that
	''' is empty.
	''' </summary>
	Public Sub GetOutlookCurrentUser()

		If OutlookCurrentUserName <> "" Then Exit Sub

		Dim objCurrentUser As Object = Nothing
		Dim blnLogoff As Boolean = False

		On Error Resume Next
		blnLogoff = False
		objCurrentUser = RedemptionLoaded.SafeCurrentUser()
		Err.Clear()

		If objCurrentUser Is Nothing Then
			On Error Resume Next
			blnLogoff = True
			' blnLogoff marks this fallback path; the shared session's user object is not given
			' Cleanup below, only the safe current-user object is.
			objCurrentUser = objRdoSession.CurrentUser
			Err.Clear()
		End If

		On Error Resume Next

		If objCurrentUser IsNot Nothing Then
			OutlookCurrentUserName = fncNZ(objCurrentUser.Name, VariantType.Char)
			OutlookCurrentUserEmail = fncNZ(objCurrentUser.SMTPAddress, VariantType.Char)
			If OutlookCurrentUserEmail = "" Then
				OutlookCurrentUserEmail = fncNZ(objCurrentUser.Address, VariantType.Char)
			End If

			If Not blnLogoff Then
				objCurrentUser.Cleanup()
			End If

		End If

		Err.Clear()

		ReleaseCOMObject(objCurrentUser)
		objCurrentUser = Nothing

		Exit Sub

		subGlobalErrorHandler(Err, Erl(), "GetCurrentUser", "")

	End Sub

	''' <summary>
	''' Formats the date part as zero-padded year-month-day plus a fixed time, with the start of day
	''' for blnStart and 23:59:00 otherwise. For example, month 3 and day 5 with blnStart True give
	''' year-03-05 00:00:00. Seconds are never 59, so items in the final minute after 23:59:00 fall
	''' outside an end bound.
	''' </summary>
	Public Function GetRedemptionFriendlyDate(dtDate As Date, blnStart As Boolean) As Object

		On Error GoTo L0


		Dim strMonth As String = ""
		Dim strDay As String = ""

		Dim strTime As String

		If blnStart Then
			strTime = "00:00:00"
		Else
			strTime = "23:59:00"
		End If

		strMonth = Month(dtDate)
		' Month and Day come back as numbers, and assigning them to a string lets Len spot single
		' digits to pad.
		If Len(strMonth) = 1 Then
			strMonth = "0" & strMonth
		End If

		strDay = Day(dtDate)
		If Len(strDay) = 1 Then
			strDay = "0" & strDay
		End If

		Return Year(dtDate) & "-" & strMonth & "-" & strDay & " " & strTime


		Exit Function

L0:
		subGlobalErrorHandler(Err, Erl(), "GetRedemptionFriendlyDate", "")

	End Function

	''' <summary>
	''' Same year-month-day layout as GetRedemptionFriendlyDate, but it keeps the real hour and
	''' minute and forces seconds to 00. For example, hour 9 and minute 7 give 09:07:00.
	''' </summary>
	Public Function GetRedemptionFriendlyDateTime(dtDate As Date) As Object

		On Error GoTo L0


		Dim strMonth As String = ""
		Dim strDay As String = ""
		Dim strHour As String = ""
		Dim strMinute As String = ""

		Dim strTime As String

		strHour = Hour(dtDate)
		If Len(strHour) = 1 Then
			strHour = "0" & strHour
		End If
		strMinute = Minute(dtDate)
		If Len(strMinute) = 1 Then
			strMinute = "0" & strMinute
		End If

		strTime = strHour & ":" & strMinute & ":00"
		strMonth = Month(dtDate)
		If Len(strMonth) = 1 Then
			strMonth = "0" & strMonth
		End If

		strDay = Day(dtDate)
		If Len(strDay) = 1 Then
			strDay = "0" & strDay
		End If

		Return Year(dtDate) & "-" & strMonth & "-" & strDay & " " & strTime

		Exit Function

L0:
		subGlobalErrorHandler(Err, Erl(), "GetRedemptionFriendlyDateTime", "")

	End Function

	''' <summary>
	''' Calls Cleanup and clears objRedemption; safe to call when it was never started, because the
	''' Nothing check skips Cleanup.
	''' </summary>
	Public Sub subShutdownRedemption()
		If objRedemption IsNot Nothing Then
			objRedemption.Cleanup()
		End If
		objRedemption = Nothing
	End Sub

	''' <summary>
	''' Creates the shared MAPI utilities object once and returns True while it exists. The error
	''' handling mirrors StartRdoSession, including the prompt for the same COM error code.
	''' </summary>
	Public Function funcStartRedemption() As Boolean

		On Error GoTo L0

		funcStartRedemption = False

		If RedemptionLoaded Is Nothing Then
			RedemptionLoaded = New cAMTLibLoader
		End If

		If objRedemption Is Nothing Then
			objRedemption = RedemptionLoaded.MAPIUtils()

			If objRedemption IsNot Nothing Then
				objRedemption.AuthKey = REDEMPTIONKEY

				funcStartRedemption = True

			End If
		Else
			funcStartRedemption = True
		End If

		Exit Function

L0:
		If Err.Number = &H800401FA Then

			Select Case MsgBox("It seems like you have installed the wrong setup (meant for 64 bit Outlook) on your system." & vbCrLf & "To fix this error, refer to KB article #224. Click OK to open this KB article in your web browser", MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel, "Team Issue Tracker Helper")

				Case MsgBoxResult.Ok
					Dim strURL As String = "http://vendor.example/KB/index.php?option=com_content&view=article&id=224"
					ExecuteShell(strURL)
			End Select

		ElseIf Err.Number Then
			subGlobalErrorHandler(Err, Erl(), "Helper.StartRedemption", "")

		End If


	End Function

	''' <summary>
	''' Wraps the item in a safe mail wrapper, or a safe post wrapper when blnPost is set, and
	''' returns the sender's Name. Under Resume Next, a missing sender makes the Return fail, and
	''' the function ends with no value assigned.
	''' </summary>
	Public Function fncGetSenderName(ByRef ouiOutlookItem As Object, Optional blnPost As Boolean = False) As String

		'   Explanation:
		'   ---------------------
		'   Retrieves the 'From' name from the specified Outlook item

		Dim ooaSender As Object
		Dim ooaMail As Object

		On Error Resume Next

		funcStartRedemption()
		If Not blnPost Then
			ooaMail = RedemptionLoaded.SafeMailItem()
		Else
			ooaMail = RedemptionLoaded.SafePostItem()
		End If
		ooaMail.Item = ouiOutlookItem
		ooaSender = ooaMail.Sender


		Return ooaSender.Name

		ooaMail = Nothing
		ooaSender = Nothing

	End Function

	''' <summary>
	''' Returns the sender's SMTPAddress, falling back to the raw Address when reading it fails or
	''' it is empty. Because of Resume Next, a missing sender yields an empty result rather than an
	''' error.
	''' </summary>
	Public Function fncGetSenderEmail(ByRef ouiOutlookItem As Object) As String

		'   Explanation:
		'   ---------------------
		'   Retrieves the 'From' email address from the specified Outlook item

		Dim ooaSender As Object
		Dim ooaMail As Object
		Dim strEmail As String

		On Error Resume Next

		funcStartRedemption()

		ooaMail = RedemptionLoaded.SafeMailItem()
		ooaMail.Item = ouiOutlookItem
		ooaSender = ooaMail.Sender

		On Error Resume Next

		strEmail = ooaSender.SMTPAddress
		If Err.Number Or strEmail = "" Then
			strEmail = ooaSender.Address
			Err.Clear()
		End If

		Return strEmail

		ooaMail = Nothing
		ooaSender = Nothing

	End Function


	''' <summary>
	''' Looks for the Outlook contact behind an address-book entry. The contact EntryID is cut from
	''' the tail of objCaller.ID, and each address list is tried as a contacts folder. Within each
	''' folder the lookup goes by EntryID in that folder's store, then by EntryID alone, and finally
	''' by an Email1Address search.
	''' </summary>
	Public Function fncGetContact(objCaller As Object) As Outlook.ContactItem


		Dim ooaAddressLists As Object = Nothing
		Dim ooaAddress As Object = Nothing
		Dim ofoFolder As Outlook.MAPIFolder = Nothing
		Dim objCont As Outlook.ContactItem = Nothing
		Dim i As Integer
		Dim strStoreID As String
		Dim strEntryID As String
		Dim strSMTPAddress As String

		On Error GoTo L7

		funcStartRedemption()

		ooaAddressLists = RedemptionLoaded.AddressLists()

		' Keeps the first 48 of the last 54 characters, dropping the final 6. For an ID of 100
		' characters, that leaves characters 47 through 94.
		strEntryID = Right(objCaller.ID, 54)
		strEntryID = Left(strEntryID, 48)

		If ooaAddressLists.Count = 0 Then
			Exit Function
		End If

		On Error Resume Next
		strSMTPAddress = objCaller.SMTPAddress

		' The SMTP address is only needed for the Find fallback; entries without SMTPAddress use
		' their raw Address instead.
		If Err.Number Or strSMTPAddress = "" Then
			strSMTPAddress = objCaller.Address
			Err.Clear()
		End If

		For i = 0 To ooaAddressLists.Count

			On Error Resume Next
			ooaAddress = ooaAddressLists.Item(i)

			' The address list's store part is tried first as its last 48 characters, then as the
			' full ID when that maps to no folder.
			strStoreID = Right(ooaAddress.ID, 48)
			ofoFolder = GetOutlookFolderFromStoreIDEntryID(strStoreID, "")
			If ofoFolder Is Nothing Then
				ofoFolder = GetOutlookFolderFromStoreIDEntryID(ooaAddress.ID, "")
			End If

			If ofoFolder IsNot Nothing Then

				On Error Resume Next
				objCont = GetItemFromID(strEntryID, ofoFolder.StoreID)
				Err.Clear()

				On Error GoTo L7
				If objCont Is Nothing Then

					On Error Resume Next
					objCont = GetItemFromID(strEntryID, "")
					Err.Clear()

				End If

				On Error GoTo L7

				If objCont IsNot Nothing Then
					Exit For
				Else
					' Single quotes are doubled so an address containing one cannot break the
					' filter string.
					objCont = ofoFolder.Items.Find("[Email1Address] ='" & Replace(strSMTPAddress, "'", "''") & "'")
				End If

			End If

			' Second attempt treats the last 92 characters of the list ID as the folder
			' identifier.
			strStoreID = Right(ooaAddress.ID, 92)

			On Error Resume Next
			ofoFolder = GetOutlookFolderFromStoreIDEntryID(strStoreID, "")
			Err.Clear()

			On Error GoTo L7

			If ofoFolder IsNot Nothing Then

				On Error Resume Next
				objCont = GetItemFromID(strEntryID, ofoFolder.StoreID)
				Err.Clear()

				If objCont Is Nothing Then
					On Error Resume Next
					objCont = GetItemFromID(strEntryID, "")
					Err.Clear()
				End If

				On Error GoTo L7
				If objCont Is Nothing Then

					' Switches to a longer slice, the first 140 of the last 146 characters.
					' strEntryID keeps this longer form for all later loop iterations.
					strEntryID = Right(objCaller.ID, 146)
					strEntryID = Left(strEntryID, 140)

					On Error Resume Next
					objCont = GetItemFromID(strEntryID, ofoFolder.StoreID)
					Err.Clear()

					If objCont Is Nothing Then

						On Error Resume Next
						objCont = GetItemFromID(strEntryID, "")
						Err.Clear()
					End If

					If objCont IsNot Nothing Then
						Exit For
					Else
						objCont = ofoFolder.Items.Find("[Email1Address] ='" & Replace(strSMTPAddress, "'", "''") & "'")
					End If

				Else
					' A contact already found by the first attempt ends the search here.
					Exit For
				End If

			End If

		Next

L6:
		ooaAddress = Nothing
		ooaAddressLists = Nothing
		ofoFolder = Nothing
		Return objCont

		Exit Function

L7:
		subGlobalErrorHandler(Err, Erl(), "Redemption.fncGetContact", "")
		Resume L6

	End Function

	Public Function fncFullNameFromDisplayName(strDisplay As String)

		Dim intPos As Integer
		Dim strFullName As String = ""

		On Error Resume Next

		intPos = InStr(1, strDisplay, "(")

		If intPos > 0 Then
			strFullName = Trim(Left(strDisplay, intPos - 1))
		Else
			strFullName = strDisplay
		End If

		Return strFullName
		Err.Clear()

	End Function

	''' <summary>
	''' Finds the address list whose ID equals strAddressBookID exactly and maps it to an Outlook
	''' folder. It tries the last 48 characters of the ID first, then the last 92. It returns
	''' Nothing when no list matches or neither slice maps to a folder.
	''' </summary>
	Public Function fncFindOutlookFolderFromABID(strAddressBookID As String) As Outlook.MAPIFolder

		Dim intLoop As Integer
		Dim ooaAddress As Object
		Dim objAddressLists As Object
		Dim strStoreID As String
		Dim ofoFolder As Outlook.MAPIFolder = Nothing

		On Error GoTo L5

		funcStartRedemption()
		objAddressLists = RedemptionLoaded.AddressLists

		If objAddressLists.Count = 0 Then Exit Function

		For intLoop = 0 To objAddressLists.Count
			On Error Resume Next
			ooaAddress = objAddressLists.Item(intLoop)

			If ooaAddress.ID = strAddressBookID Then

				strStoreID = Right(ooaAddress.ID, 48)

				ofoFolder = GetOutlookFolderFromStoreIDEntryID(strStoreID, "")
				If ofoFolder Is Nothing Then

					strStoreID = Right(ooaAddress.ID, 92)
					ofoFolder = GetOutlookFolderFromStoreIDEntryID(strStoreID, "")

					If ofoFolder IsNot Nothing Then
						Exit For
					End If
				Else
					Exit For
				End If

			End If
		Next

		ooaAddress = Nothing
		objAddressLists = Nothing

		Return ofoFolder

L4:
		Exit Function

L5:
		subGlobalErrorHandler(Err, Erl(), "fncFindOutlookFolderFromABID", "")
		Resume L4

	End Function


	''' <summary>
	''' Collects the contact's three email slots through a safe contact wrapper into a dictionary
	''' keyed and valued by address, skipping empty slots. The same address in two slots makes Add
	''' throw, so the handler logs it and the function returns Nothing instead of the dictionary.
	''' </summary>
	Public Function fncGetEmailsFromContact(objContact As Outlook.ContactItem) As Dictionary(Of String, String)

		Dim dicEmails As New Dictionary(Of String, String)
		Dim ooaContact

		On Error GoTo L1

		ooaContact = RedemptionLoaded.SafeContactItem()
		ooaContact.AuthKey = REDEMPTIONKEY
		ooaContact.Item = objContact

		If ooaContact.Email1Address <> "" Then
			dicEmails.Add(ooaContact.Email1Address, ooaContact.Email1Address)
		End If

		If ooaContact.Email2Address <> "" Then
			dicEmails.Add(ooaContact.Email2Address, ooaContact.Email2Address)
		End If

		If ooaContact.Email3Address <> "" Then
			dicEmails.Add(ooaContact.Email3Address, ooaContact.Email3Address)
		End If

		Return dicEmails

L0:
		Exit Function ' This is so that proper error line is captured while coding

L1:
		subGlobalErrorHandler(Err, Erl(), "Redemption.fncGetEmailsFromContact", "")
		Resume L0

	End Function

	''' <summary>
	''' Sends the item through a safe mail wrapper, asks the MAPI utilities object to deliver queued
	''' mail now, then triggers Outlook's send and receive. No return value is assigned, so the
	''' result is always False.
	''' </summary>
	Public Function SendEmailDirectly(ByRef ouiCurrItem As Object) As Boolean

		Dim ooaMeeting As Object = Nothing

		On Error Resume Next
		ooaMeeting = RedemptionLoaded.SafeMailItem()
		ooaMeeting.Item = ouiCurrItem

		' Must run before DeliverNow below, which uses the shared objRedemption.
		funcStartRedemption()

		With ooaMeeting
			.Item = ouiCurrItem
			.AuthKey = REDEMPTIONKEY
			.Send()

		End With

		ooaMeeting = Nothing
		objRedemption.DeliverNow()

		'Send and Receive
		ClickSendReceiveButtonInOutlook()

		ooaMeeting = Nothing

		Exit Function

		subGlobalErrorHandler(Err, Erl(), "Redemption.SendEmailDirectly", "")

	End Function

	''' <summary>
	''' Picks a Safe* wrapper from the item's upper-cased message class by substring, checked in
	''' order. For example, "IPM.Schedule.Meeting.Request" contains IPM.SCHEDULE and gets a meeting
	''' wrapper, while "IPM.Note.Custom" still counts as mail. Unknown classes, Nothing input or an
	''' unreadable class return Nothing.
	''' </summary>
	Public Function GetSafeObject(ByRef ouiOutlookItem As Object) As Object

		On Error GoTo L1

		Dim oaSafeObject As Object = Nothing
		Dim strMessageClass As String

		If ouiOutlookItem IsNot Nothing Then

			On Error Resume Next
			strMessageClass = UCase(ouiOutlookItem.MessageClass)
			Err.Clear()

			On Error GoTo L1

			If InStr(strMessageClass, "IPM.NOTE") > 0 Then
				oaSafeObject = RedemptionLoaded.SafeMailItem()

			ElseIf InStr(strMessageClass, "IPM.POST") > 0 Then
				oaSafeObject = RedemptionLoaded.SafePostItem()

			ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
				oaSafeObject = RedemptionLoaded.SafeAppointmentItem()

			ElseIf InStr(strMessageClass, "IPM.MEETING") > 0 Then
				oaSafeObject = RedemptionLoaded.SafeMeetingItem()

			ElseIf InStr(strMessageClass, "IPM.TASK") > 0 Then
				oaSafeObject = RedemptionLoaded.SafeTaskItem()

			ElseIf InStr(strMessageClass, "IPM.SCHEDULE") > 0 Then
				oaSafeObject = RedemptionLoaded.SafeMeetingItem()

			ElseIf InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
				oaSafeObject = RedemptionLoaded.SafeJournalItem()

			ElseIf InStr(strMessageClass, "IPM.CONTACT") > 0 Then
				oaSafeObject = RedemptionLoaded.SafeContactItem()

			Else
				oaSafeObject = Nothing

			End If

			If oaSafeObject IsNot Nothing Then
				' AuthKey is set before Item so the wrapper accepts the Outlook item.
				oaSafeObject.AuthKey = REDEMPTIONKEY
				oaSafeObject.Item = ouiOutlookItem
			End If

		End If

		Return oaSafeObject

		Exit Function

L1:
		subGlobalErrorHandler(Err, Erl(), "Redemption.GetSafeObject", "")

	End Function


	''' <summary>
	''' Returns the HTML body, or the plain body when the HTML body is empty; Nothing gives an empty
	''' string.
	''' </summary>
	Public Function GetSafeBody(objSafeItem As Object) As String

		On Error GoTo L0


		Dim strBody As String = ""

		If objSafeItem IsNot Nothing Then
			strBody = objSafeItem.HTMLBody
			If strBody = "" Then
				strBody = objSafeItem.Body
			End If
		End If

		Return strBody

		Exit Function

L0:
		subGlobalErrorHandler(Err, Erl(), "getSafeBody", "")

	End Function

	''' <summary>
	''' Wraps the item with GetSafeObject first. By default it returns the HTML body with a
	''' plain-text fallback; blnPlainBody forces the plain body. Unsupported items give an empty
	''' string.
	''' </summary>
	Public Function GetSafeBodyFromOutlookItem(ouiOutlookItem As Object, Optional blnPlainBody As Boolean = False) As String

		On Error Resume Next

		Dim strBody As String = ""
		Dim objSafeItem As Object = GetSafeObject(ouiOutlookItem)

		If objSafeItem IsNot Nothing Then
			If Not blnPlainBody Then
				strBody = objSafeItem.HTMLBody
				If strBody = "" Then
					strBody = objSafeItem.Body
				End If
			Else
				strBody = objSafeItem.Body
			End If
		End If

		objSafeItem = Nothing

		Return strBody
		Err.Clear()

		Exit Function

L1:
		subGlobalErrorHandler(Err, Erl(), "GetSafeBodyFromOutlookItem", "")

	End Function

	''' <summary>
	''' Wraps the item with GetSafeObject and hands it to GetCaseBodyOptimizedForSharePoint with the
	''' ticket ID; unsupported items give an empty string.
	''' </summary>
	Public Function GetSafeBodyFromOutlookItemForSharePointUpdate(ouiOutlookItem As Object, Optional TicketID As Integer = 0) As String

		On Error Resume Next

		Dim strBody As String = ""
		Dim objSafeItem As Object = GetSafeObject(ouiOutlookItem)

		If objSafeItem IsNot Nothing Then
			strBody = GetCaseBodyOptimizedForSharePoint(objSafeItem, TicketID)
		End If

		objSafeItem = Nothing

		Return strBody
		Err.Clear()

		Exit Function

L1:
		subGlobalErrorHandler(Err, Erl(), "GetSafeBodyFromOutlookItemForSharePointUpdate", "")

	End Function

	''' <summary>
	''' Writes one field's value into strValue by reference and returns True when strFieldName is
	''' one of the handled names. Unknown names set strValue to "" and return False. Address-like
	''' and sender-detail fields pass through Get250CharactersLimitValue, while body fields are
	''' returned in full.
	''' </summary>
	Public Function GetSafeFieldValue(objSafeItem As Object, strFieldName As String, ByRef strValue As Object, Optional TicketID As Integer = 0) As Boolean

		On Error Resume Next

		Dim blnOneFieldGot As Boolean = False

		If objSafeItem Is Nothing Then Exit Function

		Select Case strFieldName
			Case "ReceivedByName", "SenderEmailAddress", "SenderName", "To", "SentOnBehalfOfName", "ReceivedOnBehalfOfName", "ReplyRecipientNames", "BCC", "CC", "Recipients"

				blnOneFieldGot = True

				If strFieldName = "ReceivedByName" Then
					strValue = objSafeItem.ReceivedByName

				ElseIf strFieldName = "SenderEmailAddress" Then

					If objSafeItem.Sender IsNot Nothing Then

						strValue = objSafeItem.Sender.SMTPAddress

						' A sender address containing this container path is an Exchange internal
						' address rather than SMTP, so it is resolved through
						' GetSMTPAddressFromEX.
						If InStr(LCase(strValue), "/cn=recipients/cn") > 0 Then

							' Get SMTP from Exchange Address
							Dim objContact As cContact = Nothing

							objContact = GetSMTPAddressFromEX(objSafeItem.Sender)

							If objContact IsNot Nothing Then
								strValue = objContact.Email
							End If

						End If
					End If

				ElseIf strFieldName = "SenderName" Then
					strValue = objSafeItem.SenderName

				ElseIf strFieldName = "To" Then
					strValue = objSafeItem.To

				ElseIf strFieldName = "SentOnBehalfOfName" Then
					strValue = objSafeItem.SentOnBehalfOfName

				ElseIf strFieldName = "ReceivedOnBehalfOfName" Then
					strValue = objSafeItem.ReceivedOnBehalfOfName

				ElseIf strFieldName = "Recipients" Then
					' Recipients is accepted as a known field but always yields an empty string.
					strValue = ""

				ElseIf strFieldName = "ReplyRecipientNames" Then
					strValue = objSafeItem.ReplyRecipientNames

				ElseIf strFieldName = "BCC" Then
					strValue = objSafeItem.BCC

				ElseIf strFieldName = "CC" Then
					strValue = objSafeItem.CC

				End If

				strValue = Get250CharactersLimitValue(strValue)

			Case "Body", "HTMLBody"

				blnOneFieldGot = True

				If strFieldName = "Body" Then
					' Turns line breaks into HTML breaks, so "a" followed by CRLF and "b" becomes
					' "a<BR>b".
					strValue = Replace(objSafeItem.Body, vbCrLf, "<BR>")

				ElseIf strFieldName = "HTMLBody" Then

					Dim objSender
					Dim strSenderName As String = ""
					Dim dtReceivedDate As Date = GetValidReceivedDate(objSafeItem)

					On Error Resume Next
					objSender = objSafeItem.Sender
					If objSender IsNot Nothing Then
						strSenderName = objSender.Name
					End If

					' From here an error jumps to L22, where the handler logs it and the function
					' returns False even though the field name was recognised.
					On Error GoTo L22
					Dim _emailThreadHeader As String = GetEmailThreadHeader(strSenderName, "", dtReceivedDate, EmailThreadEntries.Original_Message, "", "")

					' Get Case Body
					strValue = GetCaseBodyOptimizedForSharePoint(objSafeItem, TicketID)
					strValue = InsertNewReplyBodyToCaseBody(_emailThreadHeader, strValue)
				End If

			Case "SenderContactNumber"

				' Only for Specialized Templates

				If objSafeItem.Sender IsNot Nothing Then

					Dim strPhone As String = ""

					' Reads one fixed MAPI property tag from the sender and falls back to a second
					' tag when the first is empty.
					strPhone = fncNZ(objSafeItem.Sender.Fields(&H3A1C001E), VariantType.Char)
					If strPhone = "" Then
						strPhone = fncNZ(objSafeItem.Sender.Fields(&H3A08001E), VariantType.Char)
					End If

					strValue = strPhone

				End If

				strValue = Get250CharactersLimitValue(strValue)
				blnOneFieldGot = True

			Case "SenderCompanyName"

				' Only for Specialized Templates

				If objSafeItem.Sender IsNot Nothing Then
					strValue = fncNZ(objSafeItem.Sender.Fields(&H3A16001E), VariantType.Char)
				End If

				strValue = Get250CharactersLimitValue(strValue)
				blnOneFieldGot = True

			Case Else
				strValue = ""

		End Select

		Err.Clear()


		Return blnOneFieldGot

		Exit Function

L22:

		subGlobalErrorHandler(Err, Erl(), "AMTLib.GetSafeFieldValue", "")

	End Function

	''' <summary>
	''' Returns the sender's SmtpAddress, then the raw Address when that is empty. If the result
	''' still has no "@", it reads a fixed MAPI property tag instead. It returns "" when Redemption
	''' cannot start or there is no sender.
	''' </summary>
	Public Function GetEmailAddressFromMailItem(ouiEmail As Object) As String

		Dim objSafeItem As Object = Nothing
		Dim objSender As Object = Nothing
		Dim strEmail As String = ""

		On Error GoTo L1

		If funcStartRedemption() Then

			objSafeItem = RedemptionLoaded.SafeMailItem()
			objSafeItem.AuthKey = REDEMPTIONKEY
			objSafeItem.Item = ouiEmail

			objSender = objSafeItem.Sender

		End If

		If objSender IsNot Nothing Then

			On Error Resume Next
			strEmail = objSender.SmtpAddress

			Err.Clear()

			If strEmail = "" Then
				On Error Resume Next
				strEmail = objSender.Address

				Err.Clear()
			End If

			If InStr(1, strEmail, "@") = 0 Then
				strEmail = objSender.Fields(&H39FE001E)
			End If

		End If

		ReleaseCOMObject(objSender)
		objSender = Nothing

		ReleaseCOMObject(objSafeItem)
		objSafeItem = Nothing

		Return strEmail

		Exit Function

L1:
		subGlobalErrorHandler(Err, Erl(), "AMTLib.GetEmailAddressFromMailItem", "")

	End Function


	''' <summary>
	''' Reads a user-defined field either through the Outlook API helper or, by default, as a named
	''' MAPI property in a fixed property-set GUID through objRedemption. Dates are converted from
	''' GMT to local time. A DBNull result becomes "" for strings and 0 for other non-date types,
	''' while dates stay DBNull. Any Redemption error falls back to the Outlook API helper.
	''' </summary>
	Public Function GetFieldValueFromItem(ouiItem As Object, strFieldName As String, Optional intDataType As VariantType = VariantType.String, Optional blnOutlookAPI As Boolean = False) As Object

		On Error GoTo L2

		Dim varResult As Object = Nothing

		If blnOutlookAPI Then

			varResult = funcGetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, intDataType, "")

		Else

			If objRedemption Is Nothing Then
				funcStartRedemption()
			End If

			If objRedemption IsNot Nothing Then

				Dim lngPropID As Long

				On Error Resume Next

				' The named property is looked up by name in this property set; the same GUID must
				' be used in SetFieldValueToItem so both read and write the same property.
				lngPropID = objRedemption.GetIDsFromNames(ouiItem, "{00020329-0000-0000-C000-000000000046}", strFieldName)

				varResult = objRedemption.HrGetOneProp(ouiItem, lngPropID)


				If Err.Number Then
					Err.Clear()
				Else
					If intDataType = VariantType.Date Then
						varResult = objRedemption.HrGMTToLocal(varResult)
					End If

					If IsDBNull(varResult) Then
						If intDataType = VariantType.String Then
							varResult = ""
						ElseIf intDataType <> VariantType.Date Then
							varResult = 0
						End If
					End If
					Return varResult
				End If

			End If

			varResult = funcGetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, intDataType, "")

		End If

		Return varResult
		Exit Function

L2:
		subGlobalErrorHandler(Err, Erl(), "AMTLib.GetFieldValueFromItem", "Field Name = " & strFieldName & vbCrLf & "Data Type = " & intDataType)

	End Function


	''' <summary>
	''' Mirror of GetFieldValueFromItem. On the Redemption path it converts dates from local time to
	''' GMT, replaces DBNull with "" or 0, and writes through HrSetOneProp, passing blnSave through.
	''' If the property ID lookup fails, it writes through the Outlook API helper instead.
	''' </summary>
	Public Sub SetFieldValueToItem(ByRef ouiItem As Object, strFieldName As String, varValue As Object, Optional intDataType As VariantType = VariantType.String, Optional blnOutlookAPI As Boolean = False, Optional blnSave As Boolean = False)

		On Error GoTo L1

		If blnOutlookAPI Then
			subSetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, varValue, intDataType, False, False)

		Else

			If objRedemption Is Nothing Then
				funcStartRedemption()
			End If

			If objRedemption IsNot Nothing Then

				Dim lngPropID As Long

				On Error Resume Next

				lngPropID = objRedemption.GetIDsFromNames(ouiItem, "{00020329-0000-0000-C000-000000000046}", strFieldName)

				If Err.Number Then
					Err.Clear()
				Else

					On Error GoTo L1

					If intDataType = VariantType.Date Then
						varValue = objRedemption.HrLocalToGMT(varValue)
					End If

					If IsDBNull(varValue) Then
						If intDataType = VariantType.String Then
							varValue = ""
						ElseIf intDataType <> VariantType.Date Then
							varValue = 0
						End If
					End If

					objRedemption.HrSetOneProp(ouiItem, lngPropID, varValue, blnSave)

					Exit Sub

				End If
			End If

			subSetUserDefinedFieldValue_FromItem(ouiItem, strFieldName, varValue, intDataType, False, False)

		End If

		Exit Sub

L1:
		subGlobalErrorHandler(Err, Erl(), "AMTLib.SetFieldValueToItem", "Field Name = " & strFieldName & vbCrLf & "Data Type = " & intDataType)

	End Sub


	''' <summary>
	''' Returns the sender's name, or with blnRecipient set, the names of all recipients joined by
	''' ";" with empty names skipped; names A, empty and B give "A;B". Apostrophes are stripped from
	''' the result, so "Team's Desk" becomes "Teams Desk".
	''' </summary>
	Public Function GetSenderNameFromMailItem(ouiMail As Object, Optional blnRecipient As Boolean = False) As String

		On Error GoTo L1

		Dim objSafeItem As Object
		Dim objSender As Object
		Dim strSender As String = ""

		objSafeItem = GetSafeObject(ouiMail)

		On Error Resume Next

		If Not blnRecipient Then
			objSender = objSafeItem.Sender
			strSender = GetNameFromSafeSender(objSender)
		Else
			Dim objRecipient As Object
			Dim strRecipientName As String

			For Each objRecipient In objSafeItem.Recipients
				objSender = objRecipient
				strRecipientName = GetNameFromSafeSender(objSender)

				If strRecipientName <> "" Then
					If strSender <> "" Then
						strSender = strSender & ";" & strRecipientName
					Else
						strSender = strRecipientName
					End If
				End If
			Next
		End If

		Err.Clear()

		objSafeItem = Nothing
		objSender = Nothing

		Return Replace(strSender, "'", "")
		Exit Function

L1:
		subGlobalErrorHandler(Err, Erl(), "EmailManager.GetSenderNameFromMailItem", "")

	End Function

	''' <summary>
	''' Returns Name, or when that is empty, SMTPAddress, then Address. Only on this fallback path,
	''' a value without "@" is replaced by a fixed MAPI property tag.
	''' </summary>
	Private Function GetNameFromSafeSender(objSafeSender As Object) As String

		On Error GoTo L1

		Dim strSender As String = ""

		If objSafeSender IsNot Nothing Then

			strSender = objSafeSender.Name

			If strSender = "" Then
				On Error Resume Next
				strSender = objSafeSender.SMTPAddress

				Err.Clear()

				If strSender = "" Then
					On Error Resume Next
					strSender = objSafeSender.Address

					Err.Clear()
				End If

				If strSender <> "" Then
					If InStr(1, strSender, "@") = 0 Then
						strSender = objSafeSender.Fields(&H39FE001E)
					End If
				End If

			End If

		End If

		Return strSender

		Exit Function

L1:
		subGlobalErrorHandler(Err, Erl(), "EmailManager.GetSenderNameFromMailItem", "")

	End Function


	''' <summary>
	''' Saves the message, sends it through a safe mail wrapper, flushes the outbox with DeliverNow
	''' and triggers send and receive. The caller's variable is passed ByRef and set to Nothing
	''' here, so the caller cannot use the message afterwards.
	''' </summary>
	Public Function SendAutoEmail(ByRef objOutlookMsg As Object)

		On Error GoTo L0

		Dim ooaMeeting As Object = Nothing

		funcStartRedemption()

		objOutlookMsg.save()

		ooaMeeting = RedemptionLoaded.SafeMailItem()
		ooaMeeting.Item = objOutlookMsg

		With ooaMeeting
			.AuthKey = REDEMPTIONKEY
			.Send()
		End With

		ooaMeeting = Nothing
		objOutlookMsg = Nothing

		objRedemption.DeliverNow()

		ClickSendReceiveButtonInOutlook()

		Exit Function

L0:
		subGlobalErrorHandler(Err, Erl(), "KB.SendAutoEmail", "")

	End Function

	''' <summary>
	''' Opens the RDO address-book picker on the shared session and takes the first selected entry.
	''' The session must already have been started by StartRdoSession; otherwise the error is
	''' swallowed and "" is returned. Only Exchange entries produce a value: the full name, or the
	''' email when blnSMTP is set, each with a fallback to the entry's own property.
	''' </summary>
	Public Function PickExchangeMailboxUser(strMessage As String, Optional blnSMTP As Boolean = False) As String

		Dim ooaAddressList = Nothing
		Dim ooaAddressEntry = Nothing
		Dim strName As String = ""
		Dim objUser As cContact

		On Error Resume Next
		ooaAddressList = objRdoSession.AddressBook.ShowAddressBook(, LANG_SELECT_A_MAILBOX, True, True, 1, LANG_ADD, "", "")
		ooaAddressEntry = ooaAddressList.Item(1).AddressEntry
		If ooaAddressEntry IsNot Nothing Then
			If ooaAddressEntry.Type = "EX" Then

				objUser = GetSMTPAddressFromEX(ooaAddressEntry)

				If Not blnSMTP Then
					If objUser.FullName <> "" Then
						strName = objUser.FullName
					Else
						strName = ooaAddressEntry.Name
					End If
				Else
					If objUser.Email <> "" Then
						strName = objUser.Email
					Else
						strName = ooaAddressEntry.SmtpAddress
					End If
				End If
			End If
		End If

		ooaAddressList = Nothing
		ooaAddressEntry = Nothing


		On Error Resume Next
		ooaAddressEntry.Cleanup()

		Err.Clear()

		Return strName

		Err.Clear()

	End Function


	' Gets all mailboxes so that user need not enter mailbox manually.
	Public Sub LoadAllAccounts(ByRef lvList As ListView, blnSentFolder As Boolean)
		' Opens a separate RDO session attached to the Outlook application's MAPIOBJECT, so the
		' shared objRdoSession is untouched. For each Exchange account store other than its public
		' folders store, it adds a list row keyed by the default folder's path, showing the store
		' name, the "store" image key and the folder name. The default store's folder name gets "
		' (Default)" appended.
		On Error GoTo L0

		Dim lviRow As System.Windows.Forms.ListViewItem = Nothing
		Dim strDefault As String = ""
		Dim objFolders = Nothing
		Dim ooaSession = Nothing
		Dim ooaAccounts = Nothing
		Dim ooaAccount = Nothing
		Dim ooaStore = Nothing
		Dim strStore As String = ""
		Dim strPath As String = ""
		Dim strFolderName As String = ""
		Dim strMainStore As String = ""

		ooaSession = RedemptionLoaded.new_RDOSession()
		ooaSession.AuthKey = REDEMPTIONKEY

		ooaSession.MAPIOBJECT = oua.Session.MAPIOBJECT

		ooaAccounts = ooaSession.Accounts
		For Each ooaAccount In ooaAccounts
			If ooaAccount.AccountType = 3 Then ' RDOMessageStore Exchange
				If ooaAccount.PublicFoldersStore IsNot Nothing Then
					strMainStore = ooaAccount.PublicFoldersStore.Name
				Else
					strMainStore = ""
				End If
				For Each ooaStore In ooaAccount.AllStores
					On Error Resume Next
					strStore = ooaStore.Name

					If strStore <> strMainStore And strStore <> "" Then

						' Reset for each store so the default marker does not carry over to the
						' next row.
						strDefault = ""
						On Error Resume Next
						If blnSentFolder = False Then
							objFolders = ooaStore.GetDefaultFolder(6) ' Inbox
						Else
							objFolders = ooaStore.GetDefaultFolder(5) ' Sent Items
						End If
						Err.Clear()

						On Error GoTo L0
						If objFolders IsNot Nothing Then
							On Error Resume Next
							strPath = Trim(objFolders.FolderPath)
							strFolderName = objFolders.Name
							Err.Clear()

							On Error GoTo L0
							' Stores whose folder path or name cannot be read are left out of the
							' list.
							If strPath <> "" And strFolderName <> "" Then

								lviRow = lvList.Items.Add(strPath, ooaStore.Name, "store")
								If ooaStore.Default = True Then
									strDefault = " (Default)"
								End If

								lviRow.SubItems.Add(strFolderName & strDefault)

								ReleaseCOMObject(lviRow)
								lviRow = Nothing

							End If

						End If

						objFolders = Nothing

					End If

				Next

			End If

		Next

		ReleaseCOMObject(ooaAccounts)
		ooaAccounts = Nothing

		ReleaseCOMObject(ooaSession)
		ooaSession = Nothing

		Exit Sub

L0:
		subGlobalErrorHandler(Err, Erl(), "LoadAllAccounts", "")

	End Sub

	' Gets all mailboxes so that user need not enter mailbox manually.
	Public Function GetAllMailboxesPaths(blnSentFolder As Boolean) As String

		' Walks the same Exchange stores as LoadAllAccounts and returns their Inbox or Sent Items
		' folder paths joined by CRLF, with no separator after the last path; no stores gives "".
		On Error GoTo L1

		Dim objFolders = Nothing
		Dim ooaSession = Nothing
		Dim ooaAccounts = Nothing
		Dim ooaAccount = Nothing
		Dim ooaStore = Nothing
		Dim strStore As String = ""
		Dim strPaths As String = ""
		Dim strPath As String = ""
		Dim strMainStore As String = ""

		ooaSession = RedemptionLoaded.new_RDOSession()
		ooaSession.AuthKey = REDEMPTIONKEY

		ooaSession.MAPIOBJECT = oua.Session.MAPIOBJECT

		ooaAccounts = ooaSession.Accounts
		For Each ooaAccount In ooaAccounts
			If ooaAccount.AccountType = 3 Then ' RDOMessageStore Exchange
				If ooaAccount.PublicFoldersStore IsNot Nothing Then
					strMainStore = ooaAccount.PublicFoldersStore.Name
				End If

				For Each ooaStore In ooaAccount.AllStores
					On Error Resume Next
					strStore = ooaStore.Name

					If strStore <> strMainStore And strStore <> "" Then

						On Error Resume Next
						If blnSentFolder = False Then
							objFolders = ooaStore.GetDefaultFolder(6) ' Inbox
						Else
							objFolders = ooaStore.GetDefaultFolder(5) ' Sent Items
						End If
						Err.Clear()

						On Error GoTo L1
						If objFolders IsNot Nothing Then
							On Error Resume Next
							strPath = Trim(objFolders.FolderPath)

							If strPaths = "" Then
								strPaths = strPath
							Else
								strPaths = strPaths & vbCrLf & strPath
							End If
						End If

						objFolders = Nothing
					End If

				Next

			End If

		Next

		ReleaseCOMObject(ooaAccounts)
		ooaAccounts = Nothing

		ReleaseCOMObject(ooaSession)
		ooaSession = Nothing

		Return strPaths

		Exit Function

L1:
		subGlobalErrorHandler(Err, Erl(), "GetAllMailboxesPaths", "")

	End Function

	''' <summary>
	''' Releases a COM reference and returns the count that Marshal.ReleaseComObject reports, or 0
	''' for Nothing. The caller's variable is cleared because objCOM is passed ByRef.
	''' </summary>
	Public Function ReleaseCOMObject(ByRef objCOM As Object) As Integer

		On Error Resume Next

		If objCOM IsNot Nothing Then
			ReleaseCOMObject = Marshal.ReleaseComObject(objCOM)
		End If

		objCOM = Nothing
		Err.Clear()
	End Function

	''' <summary>
	''' Like ReleaseCOMObject, but it forces a garbage collection after the release. It returns 0
	''' without touching the reference at all while intOutlookVersion is 0.
	''' </summary>
	Public Function ReleaseCOM(ByRef objCOM As Object) As Integer

		On Error Resume Next

		If intOutlookVersion = 0 Then Exit Function

		If Not IsNothing(objCOM) Then
			ReleaseCOM = Marshal.ReleaseComObject(objCOM)
			GC.Collect()
		End If

		objCOM = Nothing
		Err.Clear()

	End Function

End Module
