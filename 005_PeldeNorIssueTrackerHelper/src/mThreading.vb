''' <summary>
''' Builds the HTML conversation thread kept in the body of a SharePoint issue-tracker ticket and
''' writes it back with related ticket fields. ProcessEmailThreadInCaseItem is the main path: it
''' screens an Outlook item, reads the current ticket body, turns the mail into HTML with quoted
''' history cut off, puts a coloured header from GetEmailThreadHeader in front of it, gathers the
''' mail's attachments and prunes those already on the ticket, then passes the result to
''' SaveIssueBodyToSharePoint. SaveIssueBodyToSharePoint and the resolve and reject functions each
''' build cNameValuePair updates only for columns present in the selected list's mappings and send
''' them in one UpdateCaseBodyInSharePoint call, passing Nothing for the rest. All of them read the
''' shared globals objSelectedConfigureList and objTeamSettings. Most failures go to
''' subGlobalErrorHandler, while single COM property reads run under On Error Resume Next so one
''' failing property does not stop the update.
''' </summary>
Public Module mThreading
	''' <summary>
	''' Selects the header text and colour in GetEmailThreadHeader and the status fields set in
	''' SaveIssueBodyToSharePoint. Values count up from 0, so Reply_Received is also the value of an
	''' unset variable of this type.
	''' </summary>
	Public Enum EmailThreadEntries
		Reply_Received = 0
		Reply_Sent
		Original_Message
		Automated_Message
		Comment_Added
		Mark_Resolved
		Reopen
		Rejected
		' The add-in's names: no entry (an update without a new thread entry), and a mail tracked in
		' Sent Items, which the thread shows as a reply sent (with or without the client's reply marker).
		None = -1
		''' <summary>
		''' Both aliases equal Reply_Sent, so every comparison with Reply_Sent in this module also
		''' matches them and cannot tell them apart.
		''' </summary>
		SharePointEmailSent = Reply_Sent
		SharePointEmailSentWithResponse = Reply_Sent
	End Enum
	''' <summary>
	''' None is -2 so that ReOpened takes the value 0, which is also the value of an unset variable
	''' of this type. Callers therefore have to set None explicitly, as ProcessEmailThreadInCaseItem
	''' does, or the value reads as ReOpened.
	''' </summary>
	Public Enum enResolvedTicketType
		None = -2
		ReOpened = 0
		Resolved = 1
	End Enum
	''' <summary>
	''' These are the default header background colours. GetEmailThreadHeader uses one of them only
	''' when the matching thread colour in objTeamSettings is an empty string.
	''' </summary>
	Public Const _HEADER_COLOR_ORIGINAL = "#FF7777"
	Public Const _HEADER_COLOR_RECEIVED = "#FFCEB7"
	Public Const _HEADER_COLOR_SENT = "#96CCFE"
	Public Const _HEADER_COLOR_AUTO_ALERTS = "#CEE7FF"
	Public Const _HEADER_COLOR_COMMENT_ADDED = "#F2DFFF"
	Public Const _HEADER_COLOR_RESOLVED = "#E8F5E7"
	Public Const _HEADER_COLOR_REOPENED = "#FF8000"
	Public Const _HEADER_COLOR_REJECTED = "#8080FF"
	''' <summary>
	''' ProcessEmailThreadInCaseItem looks for this marker in a mail's BillingInformation and skips
	''' the mail when it is found, unless blnForceUpdate is set.
	''' </summary>
	Public Const CONST_PROCESSED = "PROCESSED"

	''' <summary>
	''' Adds the mail's attachment files to dicAttachments through CopyAttachmentsToTicket. The list
	''' string returned by that call stays in a local variable, so the ByRef dictionary is the only
	''' result. ProcessEmailThreadInCaseItem calls this before
	''' RemoveRedundantAttachmentsInSharePointIssueItem, which then removes entries already present
	''' on the ticket.
	''' </summary>
	Public Sub ExtractAttachmentFilesFromOutlookItemToDictionary(ByVal objMailItem As Object, ByRef dicAttachments As Dictionary(Of String, cNameValuePair))
10:
		On Error GoTo L0
20:
30:
		Dim strAttachmentList As String = ""
40:
50:
60:
		strAttachmentList = CopyAttachmentsToTicket(objMailItem, dicAttachments, True)
70:
80:
		Exit Sub

L0:
90:
		subGlobalErrorHandler(Err, Erl, "Threading.ExtractAttachmentFilesFromOutlookItemToDictionary", "")
	End Sub
	''' <summary>
	''' Returns a comma-separated run of HTML links, one for each attachment's URL on the ticket's
	''' list item. The result is an empty string when the dictionary is Nothing or empty, or when
	''' every entry is skipped. Example: site URL S, list folder L, ticket 42 and file "log.txt"
	''' give the link S/Lists/L/Attachments/42/log.txt.
	''' </summary>
	Public Function GetHTMLListOfAttachments(ByVal TicketID As Integer, ByVal dicAttachments As Dictionary(Of String, cNameValuePair)) As String
10:
		On Error GoTo L0
20:
		Dim strHTML As String = ""
30:
40:
50:
		Dim CaseAttachment As cNameValuePair

		Dim strAttachmentURL As String
		' The list folder name is read from a registry setting keyed by site URL, "/" and list
		' name. When that setting is blank, the code falls back to the list name with symbols
		' filtered out. GetHTMLBodyFromRTFMail uses the same lookup, so both functions build
		' matching URLs.
		Dim strSharePointListName As String = Trim(ReadSettingFromRegistry("", objSelectedConfigureList.ListSiteURL & "/" & objSelectedConfigureList.ListName, ""))
60:
		If (strSharePointListName = "") Then
			strSharePointListName = FilterOutSymbolsFromListName(objSelectedConfigureList.ListName)
		End If
70:
		If (dicAttachments IsNot Nothing) Then
80:
			If (dicAttachments.Count > 0) Then
90:
				For Each CaseAttachment In dicAttachments.Values
100:
					' InStr returns 0 when "image0" does not occur in the name. Entries whose name
					' contains it are left out of the visible list but stay in the dictionary.
					If (InStr(CaseAttachment.FieldName, "image0") = 0) Then
110:
						strAttachmentURL = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & strSharePointListName & "/Attachments/" & TicketID & "/" & CaseAttachment.FieldName
						' Both the URL and the name are HTML-encoded before they go into the
						' anchor, so a quote or ampersand in a file name cannot end the href
						' attribute early or corrupt the markup.
						Dim strEncodedURL As String = System.Net.WebUtility.HtmlEncode(strAttachmentURL)
						Dim strEncodedName As String = System.Net.WebUtility.HtmlEncode(CaseAttachment.FieldName)
120:
						' The first link has no separator, and later links are prefixed with ", ".
						' Two files a and b give "<a ..>a</a>, <a ..>b</a>".
						If (strHTML = "") Then
130:
							strHTML = "<a href='" & strEncodedURL & "'>" & strEncodedName & "</a>"
140:
						Else
150:
							strHTML = strHTML & ", <a href='" & strEncodedURL & "'>" & strEncodedName & "</a>"
160:
						End If
170:
					End If
180:
				Next
190:
			End If
200:
		End If
210:
		GetHTMLListOfAttachments = strHTML
		Exit Function

L0:
230:
		subGlobalErrorHandler(Err, Erl, "Threading.GetHTMLListOfAttachments", "")
	End Function

	''' <summary>
	''' Saves the mail as an .htm file in a new temp folder and reads it back as the HTML body.
	''' References to image files in the companion "_files" folder are then rewritten to the URLs
	''' those images will have as ticket attachments. Each image is recorded in dicAttachments keyed
	''' by file name, with its local full path as FieldValue, so the later SharePoint update can
	''' upload it. When no file was written the result is empty, and the caller falls back to the
	''' plain-text body.
	''' </summary>
	Public Function GetHTMLBodyFromRTFMail(ByVal objMailItem As Object, ByVal TicketID As Integer, ByRef dicAttachments As Dictionary(Of String, cNameValuePair)) As String
10:
20:
30:
40:
		Dim strMailBody As String = ""
50:
		Dim strImageURL As String = ""
60:
70:
80:
90:
100:
110:
		On Error GoTo L1
120:
		Dim tmp As String = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp)
		Dim bs As String = "\"
		' The temp path is the system temp folder plus a 7-character random subfolder. The file
		' name is a number from GetRandom(10000, 99999), so a run produces a path such as
		' Temp\abcdefg\53817.htm.
		Dim strTempFolder As String = tmp & bs & GenerateRandomString(7)
130:
		Dim strRandomFileName As String = CStr(GetRandom(10000, 99999))
140:
		Dim filePath As String = fncClearEndSlash(strTempFolder) & "\" & strRandomFileName & ".htm"
150:
		' SaveAs runs under Resume Next, so a failed save only leaves no file behind. The
		' FileExists test below then skips all further work, and the empty body is returned.
		On Error Resume Next
160:
		objMailItem.SaveAs(filePath, 5)
170:
		Err.Clear()
180:
		If My.Computer.FileSystem.FileExists(filePath) = True Then
190:
			strMailBody = My.Computer.FileSystem.ReadAllText(filePath)
200:
			' The companion folder name is the file name plus "_files". For example, 53817.htm is
			' paired with 53817_files.
			Dim filesFolder As String = fncClearEndSlash(strTempFolder) & "\" & strRandomFileName & "_files"
210:
			If My.Computer.FileSystem.DirectoryExists(filesFolder) = True Then
220:
				Dim objFileDirectory As System.IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(filesFolder)
230:
				Dim strSharePointListName As String = Trim(ReadSettingFromRegistry("", objSelectedConfigureList.ListSiteURL & "/" & objSelectedConfigureList.ListName, ""))
240:
				If (strSharePointListName = "") Then
					strSharePointListName = FilterOutSymbolsFromListName(objSelectedConfigureList.ListName)
				End If
250:
				If (objFileDirectory IsNot Nothing) Then
					Dim objFile As IO.FileInfo
260:
					For Each objFile In objFileDirectory.GetFiles()
270:
						' Only files that IsValidImage accepts by extension are rewritten and
						' collected. Other files in the folder are ignored.
						If IsValidImage(objFile.FullName) Then
280:
							' The saved HTML refers to each image by a relative "folder/file"
							' path, such as "53817_files/image001.png". Replace swaps every
							' occurrence of that path for the SharePoint URL built from the ticket
							' ID and the bare file name.
							Dim strFileImageName As String = objFileDirectory.Name & "/" & objFile.Name
290:
							strImageURL = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & strSharePointListName & "/Attachments/" & TicketID & "/" & objFile.Name
300:
							strMailBody = Replace(strMailBody, strFileImageName, strImageURL)
310:
							Dim objDictionaryEntry As New cNameValuePair
320:
							With objDictionaryEntry
330:
								.FieldName = objFile.Name
340:
								.FieldValue = objFile.FullName
350:
							End With
							' The first entry for a file name is kept. A name that is already in
							' the dictionary is neither overwritten nor added twice.
							If (dicAttachments.ContainsKey(objFile.Name) = False) Then
360:
								dicAttachments.Add(objFile.Name, objDictionaryEntry)
370:
							End If
380:
						End If
390:
					Next
400:
				End If
410:
				objFileDirectory = Nothing
420:
			End If
430:
		End If
440:
		Return strMailBody
450:
		Exit Function
L1:
460:
		subGlobalErrorHandler(Err, Erl, "CaseHelper.GetHTMLBodyFromRTFMail", "")

	End Function

	''' <summary>
	''' Compares the attachments already on the SharePoint item with those collected for this mail,
	''' matching on file name. On a match where the sizes are equal, or the local size is 0, the
	''' local file is deleted and its entry removed, so it is not uploaded again. On a match where
	''' the sizes differ, the SharePoint attachment is queued and removed from the item through
	''' RemoveFilesFromSharePointItem, and the local entry stays to be uploaded. EmailBody is passed
	''' in but not changed here.
	''' </summary>
	Public Sub RemoveRedundantAttachmentsInSharePointIssueItem(ByVal TicketID As Integer, ByRef dictAttachments As Dictionary(Of String, cNameValuePair), ByRef EmailBody As String)
10:
		On Error GoTo L0
20:
30:
40:
		Dim objAttachment As cNameValuePair
		Dim strFileName As String

		Dim strMessage As String = ""
50:
		Dim strAttachmentEntryID As String = ""
60:
		Dim strBodyImageLink As String = ""
70:
80:
90:
		Dim objSPAttachment As SharePointAttachment
		Dim dicSPAttachments As Dictionary(Of String, SharePointAttachment)
		Dim dicRemainingSharePointAttachments As New Dictionary(Of String, SharePointAttachment)
		Dim objSPConnection As cSharePointConnection = Nothing
100:
		objSPConnection = ConnectToSharePointListCommonCode(OperationMode.TicketMode, False)
		If (objSPConnection IsNot Nothing) Then
110:
			dicSPAttachments = objSPConnection.GetAttachmentsFromListItem(TicketID, False, "")
120:
			If (dicSPAttachments IsNot Nothing) Then
130:
				If (dicSPAttachments.Count > 0) Then
140:
					For Each objSPAttachment In dicSPAttachments.Values
150:
						strMessage = ""
160:
						strAttachmentEntryID = ""
170:
						strBodyImageLink = ""
180:
						' The lookup key is the file name from the attachment URL in lower case.
						' The dictionary uses the default case-sensitive comparer, so only keys
						' that were stored in lower case match.
						strFileName = LCase(fncGetFileName(objSPAttachment.FileUrl))
190:
						If (dictAttachments.ContainsKey(strFileName) = True) Then
200:
							On Error Resume Next
210:
							' The indexer read runs under Resume Next and Err is then cleared, so
							' a failed read leaves objAttachment holding the value from the
							' previous match, or Nothing.
							objAttachment = dictAttachments(strFileName)
220:
							Err.Clear()
230:
							If (objAttachment IsNot Nothing) Then
240:
								' Example: a local size of 2048 and a SharePoint size of 1024
								' queue the SharePoint copy for removal and keep the local file. A
								' local size of 0 is treated as a duplicate whatever the remote
								' size is.
								If (objAttachment.Size <> objSPAttachment.FileSize And objAttachment.Size > 0) Then
260:
									dicRemainingSharePointAttachments.Add(objSPAttachment.FileUrl, objSPAttachment)
270:
								Else
290:
									' A failure to delete the local file is ignored, and the entry
									' is still removed from the dictionary.
									On Error Resume Next
300:
									My.Computer.FileSystem.DeleteFile(objAttachment.FieldValue)
310:
									Err.Clear()
320:
									dictAttachments.Remove(strFileName)
330:
								End If
340:
							End If
350:
						End If
360:
					Next
370:
					' Only the attachments with a differing size collected above are removed, all
					' in one call after the loop.
					If (dicRemainingSharePointAttachments.Count > 0) Then
380:
						Dim strListEntryID As String = ""
390:
						' The list is identified by its GUID when one is configured, and otherwise
						' by its name.
						If (objSelectedConfigureList.ListGUID <> "") Then
400:
							strListEntryID = objSelectedConfigureList.ListGUID
410:
						Else
420:
							strListEntryID = objSelectedConfigureList.ListName
430:
						End If
440:
						RemoveFilesFromSharePointItem(objSPConnection, SharePointActionMode.UpdateListItem, strListEntryID, TicketID, dicRemainingSharePointAttachments)
450:
					End If
460:
				End If
470:
				dicSPAttachments = Nothing
480:
			End If
		End If
490:
		Exit Sub

L0:
500:
		subGlobalErrorHandler(Err, Erl, "CaseHelper.RemoveRedundantAttachmentsInSharePointIssueItem", "")
	End Sub

	''' <summary>
	''' Compares the message class, upper-cased, with four IPM.Note classes, so letter case in the
	''' class string makes no difference. The parameter is typed Object and converted by UCase. The
	''' result starts as False, and Resume Next keeps that value if the conversion fails.
	''' </summary>
	Public Function IsSupportedMailMessageClass(ByVal strMessageClass As Object) As Boolean
10:
		On Error GoTo L1
20:
		Dim blnIsSupportedMessageType As Boolean = False
30:
		On Error Resume Next
40:
		If (UCase(strMessageClass) = "IPM.NOTE" Or UCase(strMessageClass) = "IPM.NOTE.MICROSOFT.CONVERSATION" Or UCase(strMessageClass) = "IPM.NOTE.SMIME.MULTIPARTSIGNED" Or UCase(strMessageClass) = "IPM.NOTE.SMIME") Then
50:
			blnIsSupportedMessageType = True
60:
		End If
70:
		Err.Clear()
80:
		Return blnIsSupportedMessageType
90:
		Exit Function
L1:
100:
		subGlobalErrorHandler(Err, Erl, "Main.IsSupportedMailMessageClass", "")

	End Function

	''' <summary>
	''' Returns True when the item's message class is one of the listed IPM.Note classes, and False
	''' for Nothing or for any other class. ProcessEmailThreadInCaseItem goes on only when this
	''' returns True.
	''' </summary>
	Public Function IsUnSupportedEmailFormat(ByVal Item As Object) As Boolean
10:
		On Error GoTo L1
20:
		Dim blnIsUnSupportedEmailFormat As Boolean = False
30:
		' Leaving here before any assignment returns False, so a Nothing item stops
		' ProcessEmailThreadInCaseItem.
		If Item Is Nothing Then Exit Function
40:
		On Error Resume Next
50:
		If (UCase(Item.MessageClass) = "IPM.NOTE" Or UCase(Item.MessageClass) = "IPM.NOTE.MICROSOFT.CONVERSATION" Or UCase(Item.MessageClass) = "IPM.NOTE.SMIME.MULTIPARTSIGNED" Or UCase(Item.strMessageClass) = "IPM.NOTE.SMIME") Then
60:
			blnIsUnSupportedEmailFormat = True
70:
		End If
80:
		Err.Clear()
90:
		Return blnIsUnSupportedEmailFormat
100:
		Exit Function
L1:
110:
		subGlobalErrorHandler(Err, Erl, "Main.IsUnSupportedEmailFormat", "")

	End Function
	''' <summary>
	''' Adds one mail as a new entry at the top of a ticket's HTML thread. The function screens the
	''' item, loads the current body, and converts the mail to HTML or text. It then builds the
	''' header, handles the attachments and saves everything through SaveIssueBodyToSharePoint.
	''' blnTicketDoesNotExist is filled in by reference from GetIssueBodyFromSharepointItem, and
	''' when it is True a message is sent instead of saving.
	''' </summary>
	Public Function ProcessEmailThreadInCaseItem(ByVal TicketID As Integer, ByVal ouiMail As Object, ByVal Entry As EmailThreadEntries, Optional ByVal strSnippetMessage As String = "", Optional ByVal blnOpenInBrowser As Boolean = False, Optional ByVal blnForceUpdate As Boolean = False, Optional ByRef blnTicketDoesNotExist As Boolean = False, Optional ByVal StoreID As String = "", Optional ByVal EntryID As String = "") As Boolean
10:
		On Error GoTo L7
20:
30:
40:
50:
60:
70:
80:
90:
100:
110:
		Dim strIssueBody As String
		Dim strMailBody As String
		Dim strMailHTML As String
		Dim strSender As String
		Dim strSenderStd As String
		Dim strEmailThreadHeader As String
		Dim strListOfAttachments As String
		Dim strTicketBody As String
		Dim strMailDate As Date
		Dim blnIsReOpene As Boolean
		Dim dictAttachments As New Dictionary(Of String, cNameValuePair)
120:
		Dim strTicketIDOnEmail As String = ""
130:
140:
		Dim enResolvedType As enResolvedTicketType = enResolvedTicketType.None
150:
		' Processing goes on only for the listed IPM.Note message classes.
		If (IsUnSupportedEmailFormat(ouiMail) = False) Then Exit Function
160:
		' Unless the update is forced, the mail is skipped when it already carries a TicketID
		' property, is flagged (FlagStatus not 0), or has PROCESSED in BillingInformation. These
		' reads run under Resume Next, so a failing property moves on to the next test.
		If (blnForceUpdate = False) Then
170:
			strTicketIDOnEmail = Trim(GetFieldValueFromItemRDO(ouiMail, "TicketID", VariantType.String, False))
180:
			If (strTicketIDOnEmail <> "") Then Exit Function
190:
			On Error Resume Next
200:
			If (ouiMail.FlagStatus <> 0) Then Exit Function
210:
			If (InStr(ouiMail.BillingInformation, CONST_PROCESSED) > 0) Then Exit Function
220:
			Err.Clear()
230:
		End If
240:
		On Error GoTo L7
250:
		On Error Resume Next
260:
		' Reads the current ticket HTML and, by reference, sets whether the ticket is missing and
		' whether it is re-opened.
		strIssueBody = GetIssueBodyFromSharepointItem(TicketID, blnTicketDoesNotExist, blnIsReOpene)
270:
		' A re-open is recorded only when the team setting intAutoReopenTicket is not 0. Otherwise
		' enResolvedType stays None, and SaveIssueBodyToSharePoint leaves the resolution fields
		' alone.
		If (blnIsReOpene = True) Then
280:
			If (objTeamSettings.intAutoReopenTicket <> 0) Then
290:
				enResolvedType = enResolvedTicketType.ReOpened
300:
			End If
310:
		End If
320:
		Err.Clear()
330:
		If (blnTicketDoesNotExist = False) Then
340:
			On Error GoTo L7
350:
			' When GetIssueBodyFromSharepointItem returns exactly "NIL", the function ends without
			' saving anything.
			If (strIssueBody <> "NIL") Then
360:
370:
				Dim strMessageClass As String = UCase(ouiMail.MessageClass)
380:
				' HTML and RTF handling applies only to the listed note classes or IPM.POST, and
				' only when intOutlookVersion is above 11. In any other case control falls through
				' to GetNonHTMLBody.
				If (IsSupportedMailMessageClass(strMessageClass) Or strMessageClass = "IPM.POST") Then
390:
					If (intOutlookVersion > 11) Then
400:
						On Error Resume Next
410:
						' An HTML mail goes through GetSafeBodyFromOutlookItemForSharePointUpdate
						' and then ExtractDataFromHTML, which cuts off the quoted history. An RTF
						' mail goes through the temp-file route, which also fills dictAttachments
						' with its images. An empty RTF result, or any other body format, takes
						' the plain-text path.
						If (ouiMail.BodyFormat = OlBodyFormat.olFormatHTML) Then
420:
							strMailHTML = GetSafeBodyFromOutlookItemForSharePointUpdate(ouiMail, TicketID)
430:
							strMailBody = ExtractDataFromHTML(strMailHTML)
440:
						ElseIf (ouiMail.BodyFormat = OlBodyFormat.olFormatRichText) Then
450:
							strMailHTML = GetHTMLBodyFromRTFMail(ouiMail, TicketID, dictAttachments)
460:
							If (strMailHTML <> "") Then
470:
								strMailBody = ExtractDataFromHTML(strMailHTML)
480:
							Else
490:
								GoTo GetNonHTMLBody
500:
							End If
510:
						Else
520:
							GoTo GetNonHTMLBody
530:
						End If
540:
						GoTo FinishedOutlook
					End If
				Else
600:
					GoTo GetNonHTMLBody
610:
				End If

' Text path: the body is cut before the first "From:" by ExtractDataFromText, and each CRLF
' becomes <BR> so that line breaks survive inside the HTML ticket body.
GetNonHTMLBody:
550:
				strMailHTML = GetSafeBodyFromRDOItem(ouiMail, True)
560:
				strMailBody = ExtractDataFromText(strMailHTML)
570:
				strMailBody = Replace(strMailBody, vbCrLf, "<BR>")
580:
FinishedOutlook:
590:
620:
				On Error GoTo L7
630:
				' An empty extracted body means nothing is saved and no message is sent.
				If (strMailBody <> "") Then
640:
					strSender = GetSenderNameFromMailItem(ouiMail, False)
650:
					strSenderStd = GetSenderNameFromMailItem(ouiMail, True)
660:
					' A received reply is dated by ReceivedTime, falling back to CreationTime. A
					' sent reply or an automated message is dated by SentOn, falling back to Now
					' if the read fails. Any other entry type leaves strMailDate at the Date
					' default, midnight of year 1.
					If (Entry = EmailThreadEntries.Reply_Received) Then
670:
						On Error Resume Next
680:
						strMailDate = GetValidReceivedDate(ouiMail)
690:
					ElseIf (Entry = EmailThreadEntries.Reply_Sent Or Entry = EmailThreadEntries.Automated_Message) Then
700:
						On Error Resume Next
710:
						strMailDate = ouiMail.SentOn
720:
						If (Err.Number <> 0) Then strMailDate = Now()
730:
					End If
740:
					Err.Clear()
810:
					On Error GoTo L7
820:
					' strSenderStd goes in as the recipient argument, so for Reply_Sent it fills
					' the "Reply sent to" part of the header.
					strEmailThreadHeader = GetEmailThreadHeader(strSender, strSenderStd, strMailDate, Entry, strSnippetMessage)
830:
					' For a normal entry, the header is placed in front of the mail body,
					' attachments are gathered and pruned, their links are appended, and the
					' combined block is placed above the old body. An automated message inserts
					' only the header into the existing body, and the mail text itself is not
					' added.
					If (Entry <> EmailThreadEntries.Automated_Message) Then
840:
						strMailBody = InsertNewReplyBodyToCaseBody(strEmailThreadHeader, strMailBody)
850:
860:
						Dim blnSetNotificationFlag As Boolean = True
870:
						ExtractAttachmentFilesFromOutlookItemToDictionary(ouiMail, dictAttachments)
880:
						RemoveRedundantAttachmentsInSharePointIssueItem(TicketID, dictAttachments, strMailBody)
890:
						strListOfAttachments = GetHTMLListOfAttachments(TicketID, dictAttachments)
900:
						If (strListOfAttachments <> "") Then
910:
							strMailBody = strMailBody & "<br>" & vbCrLf & NewAttachmentsHTML(strListOfAttachments)
920:
						End If
930:
						On Error Resume Next
940:
						' The newest entry comes first: mail block, then CRLF "<BR>" CRLF, then
						' the previous ticket body.
						strTicketBody = strMailBody & vbCrLf & "<BR>" & vbCrLf & strIssueBody
950:
						Err.Clear()
960:
					Else
970:
						On Error Resume Next
980:
						strTicketBody = InsertNewReplyBodyToCaseBody(strEmailThreadHeader, strIssueBody)
990:
						Err.Clear()
1000:
					End If
1010:
					SaveIssueBodyToSharePoint(TicketID, ouiMail, strTicketBody, dictAttachments, blnOpenInBrowser, enResolvedType, Entry, StoreID, EntryID)
1020:
				End If
1030:
			End If
1040:
		Else
1050:
			On Error GoTo L7
1060:
			' The message is the code "9900" followed by the ticket ID, so ticket 42 gives
			' "990042".
			Dim strMessage As String = "9900" & TicketID
1070:
			subSendMessage(strMessage)
1080:
		End If
1090:
		Exit Function

L7:
1100:
		subGlobalErrorHandler(Err, Erl, "Threading.ProcessEmailThreadInCaseItem", "")

	End Function

	''' <summary>
	''' Builds a Comment_Added header for the current user, using the display name and falling back
	''' to the Outlook user name. The comment text follows with each CRLF turned into &lt;BR&gt;,
	''' then "&lt;BR&gt;&lt;BR&gt;". The block is inserted right after the opening body tag of the
	''' original body through InsertNewReplyBodyToCaseBody.
	''' </summary>
	Public Function GetHeaderForNewComment(ByVal strTicketOriginalBody As String, ByVal strComment As String) As String
10:
20:
30:
40:
		On Error GoTo L0
50:
		Dim strCurrentUser As String = GetCurrentUserInfo(enCurrentUserInfo.DisplayName)
60:
		If (strCurrentUser = "") Then strCurrentUser = OutlookCurrentUserName
70:
		Dim strEmailThreadComment As String = GetEmailThreadHeader(strCurrentUser, "", Now, EmailThreadEntries.Comment_Added)
80:
		strEmailThreadComment = strEmailThreadComment + Replace(strComment, vbCrLf, "<BR>") + "<BR><BR>"
90:
		Dim strBody As String

		If (strTicketOriginalBody <> "") Then
100:
			strBody = InsertNewReplyBodyToCaseBody(strEmailThreadComment, strTicketOriginalBody)
110:
		Else
120:
			' When the original body is empty it adds nothing, so the result is the header, the
			' comment and four <BR> tags.
			strBody = strEmailThreadComment + "<BR><BR>" + strTicketOriginalBody
130:
		End If
140:
		GetHeaderForNewComment = strBody
150:
		Exit Function

L0:
160:
		subGlobalErrorHandler(Err, Erl, "Threading.GetHeaderForNewComment", "")

	End Function
	''' <summary>
	''' Works like GetHeaderForNewComment without comment text. intEntry picks the header wording
	''' and colour, for example Mark_Resolved, Reopen or Rejected. The header is placed after the
	''' opening body tag, or in front of "&lt;BR&gt;&lt;BR&gt;" when the body is empty.
	''' </summary>
	Public Function GetHeaderForTicketResolution(ByVal strTicketOriginalBody As String,
												 ByVal intEntry As EmailThreadEntries) As String
10:
20:
30:
40:
		On Error GoTo L0
50:
		Dim strCurrentUser As String = GetCurrentUserInfo(enCurrentUserInfo.DisplayName)
60:
		If (strCurrentUser = "") Then strCurrentUser = OutlookCurrentUserName
70:
		Dim strEmailThreadResolution As String = GetEmailThreadHeader(strCurrentUser, "", Now, intEntry)
80:
		Dim strBody As String

		If (strTicketOriginalBody <> "") Then
90:
			strBody = InsertNewReplyBodyToCaseBody(strEmailThreadResolution, strTicketOriginalBody)
100:
		Else
110:
			strBody = strEmailThreadResolution + "<BR><BR>" + strTicketOriginalBody
120:
		End If
130:
		Return strBody

L0:
150:
		subGlobalErrorHandler(Err, Erl, "Threading.GetHeaderForNewComment", "")

	End Function
	''' <summary>
	''' Marks a ticket rejected by building body, rejected-flag and status updates and sending them
	''' in one UpdateCaseBodyInSharePoint call. It returns True only when that update succeeds. On
	''' success the ticket is reloaded into a cDataEmpty and, for a rejection, notifications, a
	''' calendar clean-up and a "9700" message follow.
	''' </summary>
	Public Function MarkSharePointTicketAsRejected(ByVal TicketID As Integer,
												   Optional ByVal blnRejected As Boolean = True,
												   Optional ByVal blnDirectResolvedMode As Boolean = False,
												   Optional ByVal blnSendAlert As Boolean = False,
												   Optional ByVal blnInstant As Boolean = True) As Boolean
10:
		Dim objBodyField As New cNameValuePair
20:
		Dim objRejectedField As cNameValuePair = Nothing
30:
		Dim objStatusField As cNameValuePair = Nothing
		Dim objCaseDM As cDataEmpty
		Dim blnRejectedInSharePoint As Boolean
40:
50:
		Dim strIssueHTMLBody As String = ""
60:
		Dim strTicketOriginalBody As String = ""
		Dim strTicketStatus As String
70:
		On Error GoTo L0
80:
		' The body update uses the Rejected header placed on top of the current ticket HTML. It is
		' dropped when the HTMLBody mapping resolves to an empty field name.
		If (objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody")) Then
90:
			strTicketOriginalBody = GetIssueBodyFromSharepointItem(TicketID, False, False)
100:
			With objBodyField
110:
				.FieldName = GetSharePointFieldName("HTMLBody")
120:
				If (.FieldName <> "") Then
130:
					.FieldValue = GetHeaderForTicketResolution(strTicketOriginalBody, EmailThreadEntries.Rejected)
140:
				Else
150:
					objBodyField = Nothing
160:
				End If
170:
			End With
		End If
180:
		If (objSelectedConfigureList.Mappings.dicList.ContainsKey("Rejected")) Then
190:
			objRejectedField = New cNameValuePair
200:
			With objRejectedField
210:
				.FieldName = GetSharePointFieldName("Rejected")
220:
				' CInt(True) is -1 and CInt(False) is 0, so the Rejected column receives -1 or 0.
				.FieldValue = CInt(blnRejected)
230:
			End With
240:
			strTicketStatus = ""
250:
			objStatusField = New cNameValuePair
260:
			With objStatusField
270:
				.FieldName = GetSharePointFieldName("ProblemStatus")
280:
				' When rejecting with an empty strStatusForRejectedTicket, no status field is sent
				' and the ticket status stays unchanged.
				If (blnRejected = True) Then
290:
					strTicketStatus = objTeamSettings.strStatusForRejectedTicket
300:
					If (strTicketStatus <> "") Then
310:
						.FieldValue = strTicketStatus
320:
					Else
330:
						objStatusField = Nothing
340:
					End If
350:
				End If
360:
			End With
		End If
370:
		blnRejectedInSharePoint = False
380:
		blnRejectedInSharePoint = UpdateCaseBodyInSharePoint(OperationMode.TicketMode, TicketID, objBodyField, objStatusField,
															 Nothing, Nothing, Nothing, objRejectedField, Nothing, Nothing, Nothing, Nothing)
390:
		If (blnRejectedInSharePoint = True) Then
400:
			MarkSharePointTicketAsRejected = True
410:
			objCaseDM = New cDataEmpty
420:
			objCaseDM.FromSharePointTicket(TicketID, False)
430:
			If (blnRejected = True) Then
440:
				SendEmailNotificationToCallerOnTicketRejection(objCaseDM, blnDirectResolvedMode, blnSendAlert, blnInstant)
450:
				SendEmailNotificationToSupervisorsOnTicketRejection(objCaseDM)
460:
				Dim strMessage As String
				If (objCaseDM.objTechnicians IsNot Nothing) Then
470:
					If (objCaseDM.objTechnicians.dicList.Count > 0) Then
						' A message is sent only when technicians are assigned and the general
						' setting is not 0. With prefix HD and ticket 42 the message reads
						' "8|HD-42|<technician names>||".
						If (objTeamSettings.objGeneralSettings.GetValue("intAddDueDateAppointmentToTechMailbox",
																  VariantType.Integer) <> 0) Then
700:
							Dim strExchangeMessage As String = ""
710:
							strExchangeMessage = objSelectedConfigureList.PrefixCode & "-" &
												 TicketID & "|" & objCaseDM.objTechnicians.Names() &
												 "|"
730:
							subSendMessage(CStr(8) & "|" & strExchangeMessage & "|")
						End If
540:
					End If
550:
				End If
560:
				' The calendar entry keyed by prefix, "-" and ticket ID, for example HD-42, is
				' removed whether or not technicians were assigned.
				RemoveDueDateAppointmentFromSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & TicketID)
570:
580:
				strMessage = "9700" & TicketID
590:
				subSendMessage(strMessage)
600:
			End If
610:
		End If
620:
		Exit Function

L0:
640:
		subGlobalErrorHandler(Err, Erl, "EmailManager.MarkSharePointTicketAsRejected", "")
	End Function
	''' <summary>
	''' Resolves the ticket when blnResolved is True and re-opens it otherwise. It builds body,
	''' Resolved, status, resolution-date and CompletedBy updates for the mapped columns and sends
	''' them in one call. It returns True only when that SharePoint update succeeds. The
	''' notifications, calendar work and message that follow depend on the direction.
	''' </summary>
	Public Function MarkSharePointTicketAsResolved(ByVal TicketID As Integer,
												   Optional ByVal blnResolved As Boolean = True,
												   Optional ByVal blnDirectResolvedMode As Boolean = False,
												   Optional ByVal blnSendAlertOverwrite As Boolean = False,
												   Optional ByVal blnInstant As Boolean = True) As Boolean
10:
		Dim objCompletedByField As cNameValuePair = Nothing
20:
		Dim objBodyField As New cNameValuePair
30:
		Dim objResolveField As cNameValuePair = Nothing
40:
		Dim objResolutionDateField As cNameValuePair = Nothing
50:
		Dim objStatusField As cNameValuePair = Nothing
		Dim objCaseDM As cDataEmpty
		Dim strMessage As String
		Dim blnResolvedInSharePoint As Boolean
60:
		Dim strIssueHTMLBody As String = ""
70:
		Dim strTicketOriginalBody As String = ""
		Dim strTicketStatus As String
80:
		MarkSharePointTicketAsResolved = False
90:
		On Error GoTo L0
100:
		If (objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody")) Then
110:
			strIssueHTMLBody = GetIssueBodyFromSharepointItem(TicketID, False, False)
120:
			With objBodyField
130:
				.FieldName = GetSharePointFieldName("HTMLBody")
140:
				If (.FieldName <> "") Then
150:
					If (blnResolved = True) Then
160:
						.FieldValue = GetHeaderForTicketResolution(strIssueHTMLBody, EmailThreadEntries.Mark_Resolved)
170:
					Else
180:
						.FieldValue = GetHeaderForTicketResolution(strIssueHTMLBody, EmailThreadEntries.Reopen)
190:
					End If
200:
				Else
210:
					objBodyField = Nothing
220:
				End If
230:
			End With
		End If
240:
		If (objSelectedConfigureList.Mappings.dicList.ContainsKey("Resolved")) Then
250:
			objResolveField = New cNameValuePair
260:
			With objResolveField
270:
				.FieldName = GetSharePointFieldName("Resolved")
280:
				' CInt gives -1 for a resolve and 0 for a re-open.
				.FieldValue = CInt(blnResolved)
290:
			End With
300:
			strTicketStatus = ""
310:
			objStatusField = New cNameValuePair
320:
			With objStatusField
330:
				.FieldName = GetSharePointFieldName("ProblemStatus")
340:
				' The status comes from strStatusForResolvedTicket or from
				' strStatusForReopenedTicket. When the chosen setting is empty, no status field is
				' sent.
				If (blnResolved = True) Then
350:
					strTicketStatus = objTeamSettings.strStatusForResolvedTicket
360:
					If (strTicketStatus <> "") Then
370:
						.FieldValue = strTicketStatus
380:
					Else
390:
						objStatusField = Nothing
400:
					End If
410:
				Else
420:
					strTicketStatus = objTeamSettings.strStatusForReopenedTicket
430:
					If (strTicketStatus <> "") Then
440:
						.FieldValue = strTicketStatus
450:
					Else
460:
						objStatusField = Nothing
470:
					End If
480:
				End If
490:
			End With
		End If
500:
		If (objSelectedConfigureList.Mappings.dicList.ContainsKey("ResolvedDate")) Then
510:
			' The resolution date is written only when resolving, so a re-open keeps the earlier
			' date.
			If (blnResolved = True) Then
520:
				objResolutionDateField = New cNameValuePair
530:
				With objResolutionDateField
540:
					.FieldName = GetSharePointFieldName("ResolvedDate")
550:
					.FieldValue = GetSharePointDate(Now)
560:
				End With
			End If
570:
		End If
580:
		If (objSelectedConfigureList.Mappings.dicList.ContainsKey("CompletedBy")) Then
590:
			objCompletedByField = New cNameValuePair
600:
			With objCompletedByField
610:
				.FieldName = GetSharePointFieldName("CompletedBy")
620:
				' CompletedBy is set to the current Outlook user on a resolve and cleared to an
				' empty string on a re-open.
				If (blnResolved = True) Then
630:
					.FieldValue = OutlookCurrentUserName
640:
				Else
650:
					.FieldValue = ""
660:
				End If
670:
			End With
		End If
680:
		blnResolvedInSharePoint = False
690:
		blnResolvedInSharePoint = UpdateCaseBodyInSharePoint(OperationMode.TicketMode, TicketID, objBodyField,
															 objStatusField, objResolveField, objResolutionDateField,
															 Nothing, Nothing, Nothing, Nothing, objCompletedByField, Nothing)
700:
		If (blnResolvedInSharePoint = True) Then
710:
			MarkSharePointTicketAsResolved = True
720:
			objCaseDM = New cDataEmpty
730:
			objCaseDM.FromSharePointTicket(TicketID, False)
740:
			' After a resolve: notify the caller and supervisors, optionally message the
			' technicians, remove the calendar entry, and send "9300" plus the ticket ID. After a
			' re-open: notify the technician and supervisors, re-create the due-date appointments,
			' and send "9600" plus the ID.
			If (blnResolved = True) Then
750:
				SendEmailNotificationToCallerOnTicketResolution(objCaseDM, blnDirectResolvedMode, blnSendAlertOverwrite, blnInstant)
760:
				SendEmailNotificationToSupervisorsOnTicketCompletion(objCaseDM)
770:
				If (objCaseDM.objTechnicians IsNot Nothing) Then
780:
					If (objCaseDM.objTechnicians.dicList.Count > 0) Then
790:
						If (objTeamSettings.objGeneralSettings.GetValue("intAddDueDateAppointmentToTechMailbox",
																  VariantType.Integer) <> 0) Then
800:
							Dim strExchangeMessage As String = ""
810:
							strExchangeMessage = objSelectedConfigureList.PrefixCode & "-" &
												 TicketID & "|" & objCaseDM.objTechnicians.Names() &
												 "|"
820:
							subSendMessage(CStr(8) & "|" & strExchangeMessage & "|")
830:
						End If
840:
					End If
850:
				End If
860:
				RemoveDueDateAppointmentFromSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & TicketID)
870:
880:
				strMessage = "9300" & TicketID
890:
				subSendMessage(strMessage)
900:
			Else
910:
				SendEmailNotificationToTechnicianOnTicketReopening(objCaseDM)
920:
				SendEmailNotificationToSupervisorsOnTicketReOpening(objCaseDM)
930:
				' Appointments are re-created only when the reloaded ticket has a DueDate value.
				If (objCaseDM.dicList.ContainsKey("DueDate")) Then
940:
					' A personal-calendar appointment is added when either the team-level or the
					' general intAddDueDateAppointmentToTechMailbox setting is not 0.
					If (objTeamSettings.intAddDueDateAppointmentToTechMailbox <> 0 Or objTeamSettings.objGeneralSettings.GetValue("intAddDueDateAppointmentToTechMailbox", VariantType.Integer) <> 0) Then
950:
						AddDueDateAppointmentInTechnicianPersonalCalendars(objSelectedConfigureList.PrefixCode & "-" & TicketID, objCaseDM.strLocalSubject, objCaseDM.ToAppointmentBody(TicketID, "you"), objCaseDM.objTechnicians, objCaseDM.DueDate, False)
960:
					End If
970:
					' A SharePoint calendar entry is added when the team-level
					' intAddDueDateAppointmentToTechMailbox or the general
					' intMaintainDueDateSchedulesInSharePointCalendar is not 0.
					If (objTeamSettings.intAddDueDateAppointmentToTechMailbox <> 0 Or objTeamSettings.objGeneralSettings.GetValue("intMaintainDueDateSchedulesInSharePointCalendar", VariantType.Integer) <> 0) Then
980:
						AddDueDateAppointmentInSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & TicketID, objCaseDM.strLocalSubject, objCaseDM.ToAppointmentBody(TicketID, objCaseDM.strTechnicianNames), objCaseDM.DueDate)
990:
					End If
1000:
				End If
1010:
1020:
				strMessage = "9600" & TicketID
1030:
				subSendMessage(strMessage)
1040:
			End If
1050:
		End If
1060:
		Exit Function

L0:
1080:
		subGlobalErrorHandler(Err, Erl, "EmailManager.MarkSharePointTicketAsResolved", "")

	End Function
	''' <summary>
	''' Writes the new thread body and the state fields in one UpdateCaseBodyInSharePoint call,
	''' together with dicAttachments. eResolvedType and Entry decide which fields are set. After a
	''' successful save with a mail item, it writes a command file, sends messages, and sends reply
	''' and resolution notifications. ouiMail is ByRef, so the caller's reference is set to Nothing
	''' at the end.
	''' </summary>
	Public Sub SaveIssueBodyToSharePoint(ByVal ticketID As Integer,
										 ByRef ouiMail As Object,
										 ByVal strNewBodyToAdd As String,
										 ByRef dicAttachments As Dictionary(Of String, cNameValuePair),
										 Optional ByVal blnOpenInBrowser As Boolean = False,
										 Optional ByVal eResolvedType As enResolvedTicketType = enResolvedTicketType.None,
										 Optional ByVal Entry As EmailThreadEntries = EmailThreadEntries.Reply_Received,
										 Optional ByVal StoreID As String = "",
										 Optional ByVal EntryID As String = "")
10:
		Dim objCompletedByField As cNameValuePair = Nothing
20:
		Dim objBodyField As New cNameValuePair
30:
		Dim objResolveField As cNameValuePair = Nothing
40:
		Dim objResolutionDateField As cNameValuePair = Nothing
50:
		Dim objReOpenDateField As cNameValuePair = Nothing
60:
		Dim objRejectedField As cNameValuePair = Nothing
70:
		Dim objStatusField As cNameValuePair = Nothing
80:
		Dim objResponseDateTrackingField As cNameValuePair = Nothing
90:
		Dim objFirstResponseTimeField As cNameValuePair = Nothing
100:
		On Error GoTo L0
110:
		' When the HTMLBody mapping is absent, objBodyField stays a new, unnamed pair.
		If (objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody")) Then
120:
			With objBodyField
130:
				.FieldName = GetSharePointFieldName("HTMLBody")
140:
				If (.FieldName <> "") Then
150:
					.FieldValue = strNewBodyToAdd
160:
				Else
170:
					objBodyField = Nothing
180:
				End If
190:
			End With
		End If
200:
		' Resolved sets Resolved to -1, ResolvedDate to now and CompletedBy to the current user,
		' sets the configured status, and clears Rejected. ProcessEmailThreadInCaseItem passes
		' only None or ReOpened, so this branch is reached only from other callers.
		If (eResolvedType = enResolvedTicketType.Resolved) Then
210:
			If (objSelectedConfigureList.Mappings.dicList.ContainsKey("Resolved")) Then
220:
				objResolveField = New cNameValuePair
230:
				With objResolveField
240:
					.FieldName = GetSharePointFieldName("Resolved")
250:
					.FieldValue = -1
260:
				End With
			End If
270:
			If (objSelectedConfigureList.Mappings.dicList.ContainsKey("ResolvedDate")) Then
280:
				objResolutionDateField = New cNameValuePair
290:
				With objResolutionDateField
300:
					.FieldName = GetSharePointFieldName("ResolvedDate")
310:
					.FieldValue = GetSharePointDate(Now)
320:
				End With
			End If
330:
			If (objSelectedConfigureList.Mappings.dicList.ContainsKey("CompletedBy")) Then
340:
				objCompletedByField = New cNameValuePair
350:
				With objCompletedByField
360:
					.FieldName = GetSharePointFieldName("CompletedBy")
370:
					.FieldValue = OutlookCurrentUserName
380:
				End With
			End If
390:
			If (Trim(objTeamSettings.strStatusForResolvedTicket) <> "") Then
400:
				If (objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus")) Then
410:
					objStatusField = New cNameValuePair
420:
					With objStatusField
430:
						.FieldName = GetSharePointFieldName("ProblemStatus")
440:
						.FieldValue = Trim(objTeamSettings.strStatusForResolvedTicket)
450:
					End With
				End If
460:
			End If
470:
			If (objSelectedConfigureList.Mappings.dicList.ContainsKey("Rejected")) Then
480:
				objRejectedField = New cNameValuePair
490:
				With objRejectedField
500:
					.FieldName = GetSharePointFieldName("Rejected")
510:
					.FieldValue = 0
520:
				End With
			End If
530:
		Else
540:
			' Without a resolve, the status follows the entry type: the reply-received status for
			' Reply_Received, or the reply-sent status for Reply_Sent. Any other entry gets no
			' status from this step.
			If (Entry = EmailThreadEntries.Reply_Received) Then
550:
				If (Trim(objTeamSettings.strStatusOfTicketOnReplyReceived) <> "") Then
560:
					If (objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus")) Then
570:
						objStatusField = New cNameValuePair
580:
						With objStatusField
590:
							.FieldName = GetSharePointFieldName("ProblemStatus")
600:
							.FieldValue = Trim(objTeamSettings.strStatusOfTicketOnReplyReceived)
610:
						End With
					End If
620:
				End If
630:
			ElseIf (Entry = EmailThreadEntries.Reply_Sent) Then
640:
				If (Trim(objTeamSettings.strStatusOfTicketOnReplySent) <> "") Then
650:
					If (objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus")) Then
660:
						objStatusField = New cNameValuePair
670:
						With objStatusField
680:
							.FieldName = GetSharePointFieldName("ProblemStatus")
690:
							.FieldValue = Trim(objTeamSettings.strStatusOfTicketOnReplySent)
700:
						End With
					End If
710:
				End If
720:
				If (objSelectedConfigureList.Mappings.dicList.ContainsKey("TITResponseDateTracking")) Then
730:
					objResponseDateTrackingField = New cNameValuePair
740:
					With objResponseDateTrackingField
750:
						' This field uses the literal internal name rather than a lookup through
						' GetSharePointFieldName, and its value is reset to "0" on each sent
						' reply.
						.FieldName = "TITResponseDateTracking"
760:
						.FieldValue = "0"
770:
					End With
				End If
780:
				If (objSelectedConfigureList.Mappings.dicList.ContainsKey("FirstResponseTime")) Then
790:
					' FirstResponseTime is written only when it is not yet set on the ticket, so
					' only the first sent reply sets it.
					If (IsFirstResponseTimeTaggedInSharePointTicket(ticketID) = False) Then
800:
						objFirstResponseTimeField = New cNameValuePair
810:
						With objFirstResponseTimeField
820:
							.FieldName = GetSharePointFieldName("FirstResponseTime")
830:
							.FieldValue = GetSharePointDate(Now)
840:
						End With
					End If
850:
				End If
860:
			End If
870:
			' A re-open is applied after the entry-based status and replaces objStatusField. For
			' example, Reply_Received with ReOpened, when both statuses are configured, ends with
			' strStatusForReopenedTicket.
			If (eResolvedType = enResolvedTicketType.ReOpened) Then
880:
				If (objSelectedConfigureList.Mappings.dicList.ContainsKey("Resolved")) Then
890:
					objResolveField = New cNameValuePair
900:
					With objResolveField
910:
						.FieldName = GetSharePointFieldName("Resolved")
920:
						.FieldValue = 0
930:
					End With
				End If
940:
				If (objSelectedConfigureList.Mappings.dicList.ContainsKey("CompletedBy")) Then
950:
					objCompletedByField = New cNameValuePair
960:
					With objCompletedByField
970:
						.FieldName = GetSharePointFieldName("CompletedBy")
980:
						.FieldValue = ""
990:
					End With
				End If
1000:
				If (Trim(objTeamSettings.strStatusForReopenedTicket) <> "") Then
1010:
					If (objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus")) Then
1020:
						objStatusField = New cNameValuePair
1030:
						With objStatusField
1040:
							.FieldName = GetSharePointFieldName("ProblemStatus")
1050:
							.FieldValue = Trim(objTeamSettings.strStatusForReopenedTicket)
1060:
						End With
					End If
1070:
				End If
1080:
				If (objSelectedConfigureList.Mappings.dicList.ContainsKey("Rejected")) Then
1090:
					objRejectedField = New cNameValuePair
1100:
					With objRejectedField
1110:
						.FieldName = GetSharePointFieldName("Rejected")
1120:
						.FieldValue = 0
1130:
					End With
				End If
1140:
			End If
1150:
		End If
		Dim blnUpdateBodySuccess As Boolean
1160:
		blnUpdateBodySuccess = False
1170:
		' objReOpenDateField is never assigned here, so Nothing is always passed in its place.
		blnUpdateBodySuccess = UpdateCaseBodyInSharePoint(OperationMode.TicketMode, ticketID, objBodyField, objStatusField, objResolveField, objResolutionDateField, objReOpenDateField, objRejectedField, objResponseDateTrackingField, objFirstResponseTimeField, objCompletedByField, dicAttachments)
1180:
		If (blnUpdateBodySuccess = True) Then
1190:
			If (Not ouiMail Is Nothing) Then
1200:
				On Error Resume Next
1210:
				' The subject is read under Resume Next. A failed read leaves it empty, and the
				' curly-bracket test below then works on that empty value.
				Dim strEmailSubject As String = ouiMail.subject
1220:
1230:
				Err.Clear()
1250:
				On Error GoTo L0
1260:
				' Automated messages stop here: no command file, notifications or message follow.
				If (Entry <> EmailThreadEntries.Automated_Message) Then
1270:
1280:
					Dim objTicketDM As cDataEmpty
					Dim strTicketOwner As cTechnicians = GetAssignedTechnicianFromSharePointTicket(ticketID)
1290:
					Dim strOwner As String = ""
1300:
					If (strTicketOwner IsNot Nothing) Then
1310:
						strOwner = strTicketOwner.Names()
1320:
					End If
					' The mail reference is released before the command file is written. The
					' subject has already been copied, so nothing after this point reads the item.
					ouiMail = Nothing
1330:
					Dim strTempCommandFile As String = GetTempFullFilePath()
1340:
					Dim strTempCommand As String = ""
1350:
					' The file holds EntryID|StoreID|ticketID|SelectedKey|list name|open
					' flag|0|owners|. CInt(blnOpenInBrowser) gives -1 or 0. The path is then sent
					' as "9|<path>|".
					strTempCommand = EntryID & "|" & StoreID & "|" & ticketID & "|" & SelectedKey & "|" &
									 strActualInnerListName & "|" & CInt(blnOpenInBrowser) & "|" & 0 & "|" & strOwner & "|"
1360:
					My.Computer.FileSystem.WriteAllText(strTempCommandFile, strTempCommand, False)
1370:
					subSendMessage(CStr(9) & "|" & strTempCommandFile & "|")
1380:
					' Reply notifications go out only when HasCurlyBrackets finds no curly
					' brackets in the subject.
					If (HasCurlyBrackets(strEmailSubject) = False) Then
1390:
						SendEmailNotificationOnReplyReceived(ticketID)
1400:
						SendEmailNotificationToSupervisorsOnReplyReceived(ticketID)
1410:
					End If
1420:
1430:
					Dim strMessage As String
					' Resolution notifications need a resolution state other than None, at least
					' one of the listed notify settings not 0, and a successful reload of the
					' ticket.
					If (eResolvedType <> enResolvedTicketType.None) Then
1440:
						If ((objTeamSettings.intNotifyTechnicianOnTicketReopening <> 0 Or objTeamSettings.intNotifySupervisorsOnTicketReopening <> 0) Or (objTeamSettings.intNotifyCallerWhenTicketIsResolved <> 0 Or objTeamSettings.intNotifySupervisorsOnTicketCompletion <> 0 Or objTeamSettings.intNotifyStakeHoldersOnTicketCompletion <> 0)) Then
1450:
							objTicketDM = New cDataEmpty
1460:
							If (objTicketDM.FromSharePointTicket(ticketID, False) = True) Then
1470:
								If (eResolvedType = enResolvedTicketType.ReOpened) Then
1480:
									SendEmailNotificationToTechnicianOnTicketReopening(objTicketDM)
1490:
									SendEmailNotificationToSupervisorsOnTicketReOpening(objTicketDM)
1500:
								ElseIf (eResolvedType = enResolvedTicketType.Resolved) Then
1510:
									SendEmailNotificationToCallerOnTicketResolution(objTicketDM, False, False, True)
1520:
									SendEmailNotificationToSupervisorsOnTicketCompletion(objTicketDM)
1530:
									SendEmailNotificationToStakeHoldersOnTicketCompletion(objTicketDM)
1540:
								End If
1550:
							End If
1560:
							objTicketDM = Nothing
1570:
						End If
1580:
					End If
1590:
					' The final message is a code followed by the ticket ID: "9300" for resolved,
					' "9600" for re-opened, and "9200" otherwise. Ticket 42 with no resolution
					' change gives "920042".
					If (eResolvedType = enResolvedTicketType.Resolved) Then
1600:
						strMessage = "9300" & ticketID
1610:
					ElseIf (eResolvedType = enResolvedTicketType.ReOpened) Then
1620:
						strMessage = "9600" & ticketID
1630:
					Else
1640:
						strMessage = "9200" & ticketID
1650:
					End If
1660:
					subSendMessage(strMessage)
1670:
				End If
1680:
			Else
1690:
				' Without a mail item, only a resolve sends a message, and no notifications or
				' command file are produced.
				If (eResolvedType = enResolvedTicketType.Resolved) Then
1700:
1710:
					Dim strMessage As String = "9300" & ticketID
1720:
					subSendMessage(strMessage)
1730:
				End If
1740:
			End If
1750:
		End If
		ouiMail = Nothing
1760:
		Exit Sub

L0:
1770:
		subGlobalErrorHandler(Err, Erl, "EmailManager.SaveIssueBodyToSharePoint", "")
	End Sub

	''' <summary>
	''' Wraps the list in a one-cell bordered table labelled "New Attachments:". The list is
	''' inserted as given, so it must already be valid HTML, as GetHTMLListOfAttachments produces.
	''' </summary>
	Public Function NewAttachmentsHTML(ByVal strAttachmentsList As String) As String
10:
		On Error GoTo L0
20:
30:
		NewAttachmentsHTML = "<table border=" & Chr(34) & " 1" & Chr(34) & " width=" & Chr(34) & " 100%" & Chr(34) & " bordercolor=" & Chr(34) & "#808080" & Chr(34) & " style=" & Chr(34) & "border-collapse: collapse" & Chr(34) & " bgcolor=" & Chr(34) & "#F5F9FE" & Chr(34) & " cellpadding=" & Chr(34) & "2" & Chr(34) & ">" & vbCrLf & "<tr>" & vbCrLf & "<td><font face=" & Chr(34) & " Tahoma" & Chr(34) & " style=" & Chr(34) & " font-size:9pt" & Chr(34) & "><b>New Attachments:</b> " & strAttachmentsList & "</font></td>" & vbCrLf & "</tr>" & vbCrLf & "</table><br>"
40:
		Exit Function

L0:
60:
		subGlobalErrorHandler(Err, Erl, "EmailManager.NewAttachmentsHTML", "")
	End Function
	''' <summary>
	''' Returns one full-width coloured table row: the date in GeneralDate format in bold, then text
	''' that depends on Entry. Sender and recipient are HTML-encoded, but strAutomatedMessage is
	''' inserted as given. The colour comes from the team setting or, when that is empty, from the
	''' matching constant. An Entry that no branch handles, such as None, leaves both text and
	''' colour empty, so the header shows only the date.
	''' </summary>
	Public Function GetEmailThreadHeader(ByVal strSender As String,
										 ByVal strRecipient As String,
										 ByVal strDate As Date,
										 ByVal Entry As EmailThreadEntries,
										 Optional ByVal strAutomatedMessage As String = "") As String
10:
20:
		Dim strEntryHeader As String = ""
30:
		Dim strEntryColor As String = ""
		Dim strHeader As String
40:
		On Error GoTo L0
		strSender = System.Net.WebUtility.HtmlEncode(strSender)
		strRecipient = System.Net.WebUtility.HtmlEncode(strRecipient)
50:
		If (Entry = EmailThreadEntries.Reply_Received) Then
60:
			strEntryHeader = "Reply received from <b>" & strSender & "</b>"
70:
			strEntryColor = objTeamSettings.strThreadColorReplyReceived
80:
			If (strEntryColor = "") Then
90:
				strEntryColor = _HEADER_COLOR_RECEIVED
100:
			End If
110:
		ElseIf (Entry = EmailThreadEntries.Reply_Sent) Then
120:
			strEntryHeader = "Reply sent to <b>" & strRecipient & "</b> by '<b>" & strSender & "</b>'"
130:
			strEntryColor = objTeamSettings.strThreadColorReplySend
140:
			If (strEntryColor = "") Then
150:
				strEntryColor = _HEADER_COLOR_SENT
160:
			End If
170:
		ElseIf (Entry = EmailThreadEntries.Automated_Message) Then
180:
			' Only this exact string uses the stakeholder list from team settings in place of
			' strRecipient.
			If (strAutomatedMessage = "New Ticket Availiability Sent to") Then
190:
				strEntryHeader = strAutomatedMessage & " <b>" & objTeamSettings.strNotifyStakeHoldersOnNewTicket & "</b>"
200:
			Else
210:
				strEntryHeader = strAutomatedMessage & " <b>" & strRecipient & "</b>"
220:
			End If
230:
			strEntryColor = objTeamSettings.strThreadColorAutoMessage
240:
			If (strEntryColor = "") Then
250:
				strEntryColor = _HEADER_COLOR_AUTO_ALERTS
260:
			End If
270:
		ElseIf (Entry = EmailThreadEntries.Original_Message) Then
280:
			strEntryHeader = "Problem description received from <b>" & strSender & "</b>"
290:
			strEntryColor = objTeamSettings.strThreadColorOriginalMessage
300:
			If (strEntryColor = "") Then
310:
				strEntryColor = _HEADER_COLOR_ORIGINAL
320:
			End If
330:
		ElseIf (Entry = EmailThreadEntries.Comment_Added) Then
340:
			strEntryHeader = "Comment added by <b>" & strSender & "</b>"
350:
			strEntryColor = objTeamSettings.strThreadColorCommentAdded
360:
			If (strEntryColor = "") Then
370:
				strEntryColor = _HEADER_COLOR_COMMENT_ADDED
380:
			End If
390:
		ElseIf (Entry = EmailThreadEntries.Mark_Resolved) Then
400:
			strEntryHeader = "Ticket Marked as Resolved by <b>" & strSender & "</b>"
410:
			strEntryColor = objTeamSettings.strThreadColorResolved
420:
			If (strEntryColor = "") Then
430:
				strEntryColor = _HEADER_COLOR_RESOLVED
440:
			End If
450:
		ElseIf (Entry = EmailThreadEntries.Reopen) Then
460:
			strEntryHeader = "Ticket Re-opened by <b>" & strSender & "</b>"
470:
			strEntryColor = objTeamSettings.strThreadColorReopened
480:
			If (strEntryColor = "") Then
490:
				strEntryColor = _HEADER_COLOR_REOPENED
500:
			End If
510:
		ElseIf (Entry = EmailThreadEntries.Rejected) Then
520:
			strEntryHeader = "Ticket Rejected by <b>" & strSender & "</b>"
530:
			strEntryColor = objTeamSettings.strThreadColorRejected
540:
			If (strEntryColor = "") Then
550:
				strEntryColor = _HEADER_COLOR_REJECTED
560:
			End If
570:
		End If
580:
		' Example: Reply_Received from "Ann & Co" gives the bold date, then " - Reply received
		' from <b>Ann &amp; Co</b>", inside a table whose bgcolor is the received colour.
		strHeader = "<br><br><DIV align=left>" & vbCrLf & "<TABLE bgcolor=" & Chr(34) & strEntryColor & Chr(34) & " border=" & Chr(34) & " 0" & Chr(34) & " width=" & Chr(34) & " 100%" & Chr(34) & ">" & vbCrLf & "<TR>" & vbCrLf & "<TD><font face=" & Chr(34) & " Tahoma" & Chr(34) & " style=" & Chr(34) & " font-size:9pt" & Chr(34) & "><b>" & FormatDateTime(strDate, DateFormat.GeneralDate) & "</b> - " & strEntryHeader & "</font></TD>" & vbCrLf & "</TR>" & vbCrLf & "</TABLE>" & vbCrLf & "</DIV><BR>" & vbCrLf
590:
		Return strHeader

L0:
610:
		subGlobalErrorHandler(Err, Erl, "EmailManager.GetEmailThreadHeader", "")
	End Function
	''' <summary>
	''' Returns ReceivedTime, or CreationTime when ReceivedTime cannot be read. If both fail, the
	''' result is the Date default.
	''' </summary>
	Public Function GetValidReceivedDate(ByVal ouiItem As Object) As Date
10:
20:
		On Error Resume Next
30:
		Dim dteReceivedDate As Date = ouiItem.ReceivedTime
40:
		If (Err.Number <> 0) Then dteReceivedDate = ouiItem.CreationTime
50:
		Err.Clear()
60:
		Return dteReceivedDate
	End Function

	''' <summary>
	''' Loads the HTML into an MSHTML document and finds the first div whose inline style has a top
	''' border colour of #b5c4df or #e1e1e1, a padding-top of 3pt or 3.0pt, and a solid top border.
	''' That div and everything after it are removed through ExcludeAllAfterElement. The rest is
	''' returned wrapped in a new &lt;html&gt; tag, so the head and body tags inside the document
	''' element are kept.
	''' </summary>
	Public Function ExtractDataFromHTML(ByVal strHTMLBody As String) As String
10:
		On Error GoTo L2
20:
		Dim htmlReply As mshtml.IHTMLDocument = New mshtml.HTMLDocument
		On Error Resume Next
30:
		htmlReply.write(strHTMLBody)
40:
50:
		Dim objCollectionDIV As mshtml.IHTMLElementCollection
		Dim objElementDIV As mshtml.IHTMLElement
60:
		objCollectionDIV = htmlReply.getElementsByTagName("div")
70:
		For Each objElementDIV In objCollectionDIV
80:
90:
			' The style values are lower-cased before comparison, so differences in case within
			' the style do not prevent a match. Only the first matching div is used.
			If (LCase(objElementDIV.getAttribute("style").borderTopColor) = "#b5c4df" Or LCase(objElementDIV.getAttribute("style").borderTopColor) = "#e1e1e1") And (LCase(objElementDIV.getAttribute("style").paddingTop) = "3pt" Or LCase(objElementDIV.getAttribute("style").paddingTop) = "3.0pt") And LCase(objElementDIV.getAttribute("style").borderTopStyle) = "solid" Then
100:
				ExcludeAllAfterElement(htmlReply, objElementDIV)
110:
				Exit For
120:
			End If
130:
		Next

		Err.Clear()
140:
		objElementDIV = Nothing
150:
		Return "<html>" & htmlReply.DocumentElement.innerHTML & "</html>"
160:
		htmlReply.close()
170:
		htmlReply = Nothing
180:
		Exit Function
L2:
190:
		subGlobalErrorHandler(Err, Erl, "EmailConversation.ExtractRecentHTML", "")

	End Function
	''' <summary>
	''' Keeps the text before the first "From:", then removes every "_____" run and every
	''' "-----Original Message-----" line. Example: "Thanks" CRLF "From: sender" returns "Thanks"
	''' CRLF. Runs of five underscores are removed whole, so 10 underscores vanish and 7 leave 2.
	''' </summary>
	Public Function ExtractDataFromText(ByVal strBody As String) As String
10:
20:
30:
		On Error GoTo L0
40:
		Dim tmpVar As Long
		Dim strText As String
		tmpVar = InStr(1, strBody, "From:")
50:
		If tmpVar > 0 Then
60:
			strText = Left(strBody, tmpVar - 1)
70:
		Else
80:
			strText = strBody
90:
		End If
100:
		strText = Replace(strText, "_____", "")
110:
		strText = Replace(strText, "-----Original Message-----", "")
120:
		Return strText
L0:
140:
		subGlobalErrorHandler(Err, Erl, "EmailConversation.ExtractRecentText", "")

	End Function
	''' <summary>
	''' Uses MSHTML markup services to delete a range of markup. The first pointer is placed just
	''' before the element's start tag. The second is moved to the container with fAtStart 0, which
	''' puts it at the end of the document. Remove then deletes everything from the element to the
	''' end. Errors are ignored throughout.
	''' </summary>
	Private Sub ExcludeAllAfterElement(ByRef objDoc As Object, ByRef objElement As Object)
1:
2:
		Dim ppt1 As mshtml.IMarkupPointer = Nothing
3:
		Dim ppt2 As mshtml.IMarkupPointer = Nothing
4:
		On Error Resume Next
5:
		Dim objMS As mshtml.IMarkupServices = objDoc
6:
		Dim objMC As mshtml.IMarkupContainer = objDoc
7:
		objMS.CreateMarkupPointer(ppt1)
8:
		objMS.CreateMarkupPointer(ppt2)
9:
		ppt1.MoveAdjacentToElement(objElement, mshtml._ELEMENT_ADJACENCY.ELEM_ADJ_BeforeBegin)
10:
		ppt2.MoveToContainer(objMC, 0)
11:
		objMS.Remove(ppt1, ppt2)
12:
		ppt1 = Nothing
13:
		ppt2 = Nothing
14:
		objMC = Nothing
15:
		objMS = Nothing
	End Sub
	''' <summary>
	''' Renders the HTML into a document, takes the body's text, drops each CRLF and trims the rest.
	''' It returns True when nothing remains. The result starts as True, so any failure under Resume
	''' Next also reports the HTML as empty.
	''' </summary>
	Private Function IsHTMLEmpty(ByVal strHTML As String) As Boolean
1:
		On Error Resume Next
2:
3:
		Dim objHTML As Object = New mshtml.HTMLDocument
4:
		Dim strHTMLText As String
5:
		Dim objTR As mshtml.IHTMLTxtRange
6:
		IsHTMLEmpty = True
7:
		objHTML.Write(strHTML)
8:
		objHTML.Close()
9:
		objTR = objHTML.Body.createTextRange
10:
		strHTMLText = objTR.text
11:
		strHTMLText = Replace(strHTMLText, vbCrLf, "")
12:
		If Trim(strHTMLText) = "" Then
13:
			IsHTMLEmpty = True
14:
		Else
15:
			IsHTMLEmpty = False
16:
		End If
17:
		objTR = Nothing
18:
		objHTML = Nothing
	End Function

	''' <summary>
	''' Turns "Last, First" into " First Last", keeping the leading space that follows the comma. A
	''' name without a comma is returned unchanged, and anything after a second comma is dropped.
	''' </summary>
	Private Function FormatName(ByVal Name As String) As String
1:
		On Error GoTo L0
2:
		Dim tmpVar As String()
3:
		If InStr(Name, ",") > 0 Then
4:
			tmpVar = Split(Name, ",")
5:
			FormatName = tmpVar(1) & " " & tmpVar(0)
6:
		Else
7:
			FormatName = Name
8:
		End If
9:
		Exit Function
L0:
10:
		subGlobalErrorHandler(Err, Erl, "EmailConversation.FormatName", "")

	End Function

	''' <summary>
	''' Returns the markup between the end of the opening &lt;BODY ...&gt; tag and the following
	''' &lt;/BODY&gt;. Example: "&lt;html&gt;&lt;body class=x&gt;Hi&lt;/body&gt;&lt;/html&gt;" has
	''' "&gt;" at 20 and "&lt;/body&gt;" at 23, so Mid(s, 21, 2) returns "Hi". Input of 2 characters
	''' or fewer, or input without a body tag, is returned unchanged.
	''' </summary>
	Public Function fncGetBodyWithout_HTML_HEAD_BODY(ByVal strHTMLDoc As Object) As String
1:
2:
3:
4:
		On Error GoTo L1
5:
		If Len(strHTMLDoc) > 2 Then
6:
			Dim strTempDoc As String
			Dim intStart As Integer
			Dim intTemp As Integer
			strTempDoc = UCase(strHTMLDoc)
7:
			intStart = InStr(1, strTempDoc, "<BODY")
8:
			If intStart = 0 Then
9:
				fncGetBodyWithout_HTML_HEAD_BODY = strHTMLDoc
10:
				Exit Function
11:
			End If
12:
			intStart = InStr(intStart, strTempDoc, ">")
13:
			' When there is no closing body tag, the end is taken as the string length, so the
			' result stops one character before the end.
			intTemp = InStr(intStart, strTempDoc, "</BODY>")
14:
			If intTemp = 0 Then intTemp = Len(strTempDoc)
15:
			On Error Resume Next
16:
			strTempDoc = Mid(strHTMLDoc, intStart + 1, intTemp - intStart - 1)
17:
			' Error 5 from Mid, which a negative length raises, makes the function return the
			' input unchanged.
			If Err.Number = 5 Then
18:
				Err.Clear()
19:
				fncGetBodyWithout_HTML_HEAD_BODY = strHTMLDoc
20:
			Else
21:
				fncGetBodyWithout_HTML_HEAD_BODY = strTempDoc
22:
			End If
23:
		Else
24:
			fncGetBodyWithout_HTML_HEAD_BODY = strHTMLDoc
25:
		End If
26:
		Exit Function
L1:
27:
		subGlobalErrorHandler(Err, Erl, "EmailConversation.fncGetBodyWithout_HTML_HEAD_BODY", "")
	End Function
	''' <summary>
	''' Inserts strReplyBody, with a CRLF on each side, right after the opening body tag of
	''' strCaseBody, so the newest entry comes first. The search runs on an upper-cased copy of the
	''' same length, so positions map back to the original string. Example:
	''' "&lt;html&gt;&lt;body&gt;Old&lt;/body&gt;&lt;/html&gt;" becomes "&lt;html&gt;&lt;body&gt;"
	''' CRLF reply CRLF "Old&lt;/body&gt;&lt;/html&gt;". A body without a body tag gets the reply in
	''' front with one CRLF.
	''' </summary>
	Public Function InsertNewReplyBodyToCaseBody(ByVal strReplyBody As String, ByVal strCaseBody As String) As String
1:
2:
3:
4:
5:
		On Error GoTo L0
6:
		Dim strTempCaseBody As String
		Dim lngBodyStart As Integer
		Dim strTopOfBody As String
		Dim strBottomOfBody As String
		strTempCaseBody = UCase(strCaseBody)
7:
		lngBodyStart = InStr(1, strTempCaseBody, "<BODY")
8:
		If lngBodyStart = 0 Then
9:
			InsertNewReplyBodyToCaseBody = strReplyBody & vbCrLf & strCaseBody
10:
			Exit Function
		End If
12:
		lngBodyStart = InStr(lngBodyStart, strTempCaseBody, ">")
13:
		strTopOfBody = Left(strCaseBody, lngBodyStart)
14:
		strBottomOfBody = Right(strCaseBody, Len(strCaseBody) - lngBodyStart)
15:
		' When the tag ends the string, or has no ">", one side is empty, and the reply is simply
		' placed in front with "<BR>".
		If strTopOfBody <> "" And strBottomOfBody <> "" Then
16:
			InsertNewReplyBodyToCaseBody = strTopOfBody & vbCrLf & strReplyBody & vbCrLf & strBottomOfBody
17:
		Else
18:
			InsertNewReplyBodyToCaseBody = strReplyBody & "<BR>" & strCaseBody
19:
		End If
20:
		Exit Function
L0:
21:
		subGlobalErrorHandler(Err, Erl, "EmailConversation.InsertNewReplyBodyToCaseBody", "")
	End Function
	''' <summary>
	''' Inserts strReplyBody just before the last &lt;/BODY&gt;. When more than 20 characters follow
	''' the position of that tag, the reply is appended at the very end instead. Example: a string
	''' ending "&lt;/body&gt;&lt;/html&gt;" leaves 13 characters after the position, so the reply
	''' goes inside the body.
	''' </summary>
	Public Function InsertNewReplyBodyToCaseBodyEnd(ByVal strReplyBody As String, ByVal strCaseBody As String) As String
1:
2:
3:
4:
5:
		On Error GoTo L0
6:
		Dim strTempCaseBody As String
		Dim lngBodyEnd As Long
		Dim strTopOfBody As String
		Dim strBottomOfBody As String
		strTempCaseBody = UCase(strCaseBody)
7:
		lngBodyEnd = InStrRev(strTempCaseBody, "</BODY>")
8:
		If Len(strTempCaseBody) - lngBodyEnd > 20 Then
9:
			InsertNewReplyBodyToCaseBodyEnd = strCaseBody & vbCrLf & strReplyBody
10:
			Exit Function
		End If
12:
		strTopOfBody = Left(strCaseBody, lngBodyEnd - 1)
13:
		strBottomOfBody = Right(strCaseBody, Len(strCaseBody) - lngBodyEnd + 1)
14:
		If strTopOfBody <> "" And strBottomOfBody <> "" Then
15:
			InsertNewReplyBodyToCaseBodyEnd = strTopOfBody & vbCrLf & strReplyBody & vbCrLf & strBottomOfBody
16:
		Else
17:
			InsertNewReplyBodyToCaseBodyEnd = strCaseBody & vbCrLf & strReplyBody
18:
		End If
19:
		Exit Function
L0:
20:
		subGlobalErrorHandler(Err, Erl, "EmailConversation.InsertNewReplyBodyToCaseBodyEnd", "")
	End Function
	''' <summary>
	''' Compares the last 4 characters, upper-cased, or ".JPEG" when the last 5 match it, with BMP,
	''' PNG, GIF, JPG and JPEG. Example: "photo.Jpeg" gives True. Any other extension, such as
	''' ".tiff", leaves the default False.
	''' </summary>
	Public Function IsValidImage(ByVal strFileName As String) As Boolean
1:
		On Error Resume Next
2:
		Dim strExtention As String
		strExtention = UCase(Right(strFileName, 4))
		If UCase(Right(strFileName, 5)) = ".JPEG" Then strExtention = ".JPEG"
		Select Case strExtention
			Case ".BMP"
3:
				IsValidImage = True
4:
			Case ".PNG"
5:
				IsValidImage = True
6:
			Case ".GIF"
7:
				IsValidImage = True
8:
			Case ".JPG"
9:
				IsValidImage = True
10:
			Case ".JPEG"
11:
				IsValidImage = True
12:
		End Select
		Err.Clear()
	End Function
	''' <summary>
	''' Returns a complete HTML document with the greeting "Hi &lt;name&gt;,", followed by a
	''' &lt;br&gt; when requested. The name replaces [CALLER] as given, with no HTML encoding.
	''' </summary>
	Public Function GetHeaderReply(ByVal CallerName As String, Optional ByVal blnIncludeLineBreak As Boolean = False) As String
10:
		On Error GoTo L0
20:
30:
		Dim strHeader As String
		If blnIncludeLineBreak = True Then
40:
			strHeader = "<html><head><title>Hi</title></head><body><p>Hi [CALLER]," & "</p><br></body></html>"
50:
		Else
60:
			strHeader = "<html><head><title>Hi</title></head><body><p>Hi [CALLER]," & "</p></body></html>"
70:
		End If
80:
		Return Replace(strHeader, "[CALLER]", CallerName)

L0:
100:
		subGlobalErrorHandler(Err, Erl, "EmailManager.GetHeaderReply", "")
	End Function

	''' <summary>
	''' Same greeting as GetHeaderReply, but as a paragraph fragment without html, head or body
	''' tags, for insertion into existing markup.
	''' </summary>
	Public Function GetHeaderReplyInline(ByVal CallerName As String, Optional ByVal blnIncludeLineBreak As Boolean = False) As String
10:
		On Error GoTo L0
20:
30:
		Dim strHeader As String
		If blnIncludeLineBreak = True Then
40:
			strHeader = "<p>Hi [CALLER]," & "</p><br>"
50:
		Else
60:
			strHeader = "<p>Hi [CALLER]," & "</p>"
70:
		End If
80:
		Return Replace(strHeader, "[CALLER]", CallerName)

L0:
100:
		subGlobalErrorHandler(Err, Erl, "EmailManager.GetHeaderReplyInline", "")
	End Function

End Module
