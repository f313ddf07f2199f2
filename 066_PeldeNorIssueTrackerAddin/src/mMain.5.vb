' Holds Outlook ribbon actions that find a ticket number on an item, clear ticket tags from an
' item, and pass selected mails, folder data and user identity to an external client program as
' pipe-delimited command strings. Several public actions first call
' CheckIfConnectedToExistingSettings and stop when it returns False.
' AddSelectedItemsToExistingTicket takes the item and folder from the active inspector or the
' explorer selection. It then hands them to AddMailsToExistingSharePointTicket, which either
' builds a command for subExecute or fills a dialog form. Each routine sends runtime errors, with
' the failing numbered line from Erl, to subGlobalErrorHandler.
Imports Microsoft.Office.Interop.Outlook

Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.mFileHandling
Imports PeldeNor.IssueTrackerHelper.mIsAdminMode
Imports PeldeNor.IssueTrackerHelper.mLanguages
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports PeldeNor.IssueTrackerHelper.mOutlookCode
Imports PeldeNor.IssueTrackerHelper.mRedemption
Imports PeldeNor.IssueTrackerHelper.mThreading
Imports PeldeNor.IssueTrackerHelper.mVariables

Partial Public Module mMain

	''' <summary>
	''' Reads the TicketID user field through GetFieldValueFromItem and fncNZ. When that gives 0, it
	''' parses the subject with GetIssueID, but keeps that number only if GetIssuePrefixCode also
	''' finds a non-blank prefix in the same subject. Returns 0 when neither source yields an ID.
	''' After an error, the handler runs and the function falls through to the Integer default of 0.
	''' </summary>
	Private Function GetTicketIDFromEmail(ObjItem) As Integer
10:     On Error GoTo L1
20:     Dim lngTicketID As Integer = 0

30:     lngTicketID = fncNZ(GetFieldValueFromItem(ObjItem, "TicketID", vbString, False), vbInteger)

40:     If lngTicketID = 0 Then
50:         Dim strSubject As String
60:         Dim strPrefix As String
70:         On Error Resume Next
80:         strSubject = ObjItem.Subject
90:         Err.Clear()
100:        On Error GoTo L1
110:        lngTicketID = GetIssueID(strSubject)

120:        strPrefix = Trim(GetIssuePrefixCode(strSubject, False))
130:        If strPrefix = "" Then lngTicketID = 0
140:    End If

150:    Return lngTicketID
160:    Exit Function
L1:
170:    subGlobalErrorHandler(Err, Erl, "Main.GetTicketIDFromEmail", "")
	End Function

	''' <summary>
	''' Removes ticket links from one item: the stored URL, the bracketed subject tags, the four
	''' ticket user fields and BillingInformation. For mail items it also writes a reset note into
	''' FlagRequest, with [ID] replaced by the literal text TicketID and [NOW] by the current
	''' general-format time, and clears the flag. The message class is read before the edits and
	''' written back if it was non-empty, so the saved item carries the class it had on entry. A
	''' Nothing item is left untouched.
	''' </summary>
	Private Sub subEmptyPublishedTagsFromOutlookItem(ouiItem As Object)
10:     On Error GoTo L0
20:     Dim strMessageClass As String
30:     If ouiItem IsNot Nothing Then
            ' Stays Nothing if reading UserProperties fails below, and is then passed on as is to
            ' subSetUserDefinedFieldValue.
            Dim userProperties As UserProperties = Nothing

40:         On Error Resume Next
50:         strMessageClass = ouiItem.MessageClass
            ' Both reads run under Resume Next, so an item lacking either property still has its
            ' other tags cleared.
            userProperties = ouiItem.UserProperties
60:         Err.Clear()
70:         On Error GoTo L0

80:         EmptySharePointURLFromOutlookItem(ouiItem)
90:         EmptyTicketIDEntryInSubject(ouiItem)
100:        subSetUserDefinedFieldValue(userProperties, "TicketSite", "", vbString, True, True)
110:        subSetUserDefinedFieldValue(userProperties, "TicketList", "", vbString, True, True)
120:        subSetUserDefinedFieldValue(userProperties, "TicketList2", "", vbString, True, True)
130:        subSetUserDefinedFieldValue(userProperties, "TicketID", "", vbString, True, True)
            ouiItem.BillingInformation = ""

140:        If TypeOf ouiItem Is MailItem Then
150:            ouiItem.FlagRequest = Replace(Replace(LANG_RESET_REFERENCES_FROM_MAIL, _
                                                                                    "[ID]", "TicketID"), _
                                                                                    "[NOW]", FormatDateTime(Now, vbGeneralDate))
160:            ouiItem.FlagStatus = OlFlagStatus.olNoFlag
170:        End If

180:        If strMessageClass <> "" Then
190:            ouiItem.MessageClass = strMessageClass
200:        End If

210:        On Error Resume Next
220:        ouiItem.save()
            ' Resume Next above lets a failed Save still reach this release.
            ReleaseCOM(userProperties)
            userProperties = Nothing
230:    End If
240:    Exit Sub
L0:
250:    subGlobalErrorHandler(Err, Erl, "App.subEmptyPublishedTagsFromOutlookItem", "")
	End Sub

	''' <summary>
	''' Strips every bracketed segment from the subject. Example: "Re: [ABC-12] Printer [x]" splits
	''' on "[" into "Re: ", "ABC-12] Printer " and "x]". The last two pieces give "ABC-12]" and
	''' "x]", and removing "[ABC-12]" and "[x]" leaves "Re:  Printer ". Text after a "[" with no "]"
	''' stays. Resume Next stays in force to the end, so a failing Subject write does not reach the
	''' handler.
	''' </summary>
	Sub EmptyTicketIDEntryInSubject(ByRef objOutlookItem As Object)
10:     On Error GoTo L0
20:     Dim strSubject As String
30:     Dim arSplit As Object
40:     Dim varEntry As Object
50:     Dim strFirstPart As String
60:     Dim lngFound As Integer

70:     On Error Resume Next
80:     strSubject = objOutlookItem.Subject
90:     Err.Clear()

100:    If strSubject <> "" Then
110:        arSplit = Split(strSubject, "[")
120:        If UBound(arSplit) > 0 Then
130:            For Each varEntry In arSplit
140:                lngFound = InStr(varEntry, "]")
150:                If lngFound > 0 Then
160:                    strFirstPart = Left(varEntry, lngFound)
170:                    strSubject = Replace(strSubject, "[" & strFirstPart, "")
180:                End If
190:            Next varEntry
200:        End If
210:        objOutlookItem.Subject = strSubject
220:    End If
230:    Exit Sub
L0:
240:    subGlobalErrorHandler(Err, Erl, "EmailManager.EmptyTicketIDEntryInSubject", "")
	End Sub

	''' <summary>
	''' With blnExplorer False, uses the active inspector's current item. Otherwise it uses the
	''' whole explorer Selection, whose first entry supplies the folder. If no folder was found, the
	''' active explorer's current folder is used instead. The Selection object itself, not one item,
	''' is passed on, and the callee loops over it. The inspector and explorer are released through
	''' ReleaseCOM only when intOutlookVersion exceeds 14.
	''' </summary>
	Public Sub AddSelectedItemsToExistingTicket(blnExplorer As Boolean, blnViaSearch As Boolean)
10:     On Error GoTo L0
20:     Dim objItem As Object = Nothing
30:     Dim ofFolder As MAPIFolder = Nothing
40:     Dim objItemItem As Object = Nothing
50:     Dim objExplorer As Object = Nothing
60:     Dim objInspector As Object = Nothing


70:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub
80:     If blnExplorer = False Then
90:         On Error Resume Next
100:        objInspector = oua.ActiveInspector
110:        objItem = objInspector.CurrentItem
120:        Err.Clear()

130:        If Not objItem Is Nothing Then
140:            ofFolder = objItem.Parent
150:        End If
160:        If intOutlookVersion > 14 Then Call ReleaseCOM(objInspector)
170:        objInspector = Nothing
180:    Else
190:        objExplorer = oua.ActiveExplorer
200:        On Error Resume Next
210:        objItem = objExplorer.Selection
220:        Err.Clear()

230:        If Not objItem Is Nothing Then
240:            On Error Resume Next
250:            objItemItem = objItem.Item(1)
260:            Err.Clear()
270:            If Not objItemItem Is Nothing Then
280:                On Error Resume Next
290:                ofFolder = objItemItem.Parent
300:            End If
310:            Call ReleaseCOM(objItemItem)
320:            objItemItem = Nothing
330:        End If
340:    End If


350:    If ofFolder Is Nothing Then
360:        If objExplorer Is Nothing Then objExplorer = oua.ActiveExplorer
370:        ofFolder = objExplorer.CurrentFolder
380:    End If

390:    If objItem IsNot Nothing And ofFolder IsNot Nothing Then
400:        Call AddMailsToExistingSharePointTicket(ofFolder, objItem, blnViaSearch)
410:    End If

420:    If intOutlookVersion > 14 Then Call ReleaseCOM(objExplorer)
430:    objExplorer = Nothing
440:    ofFolder = Nothing

450:    Call ReleaseCOM(objItem)
460:    objItem = Nothing

470:    Exit Sub
L0:
480:    subGlobalErrorHandler(Err, Erl, "Main.AddSelectedItemsToExistingTicket", "")
	End Sub

	''' <summary>
	''' Collects entries from a Selection or a single item that pass IsUnSupportedEmailFormat and
	''' have no TicketID yet, joining their EntryIDs and MSG file paths with CRLF. Spaces in the
	''' folder path become asterisks before encoding, just as the whole command string does before
	''' subExecute. With blnViaSearch, command 4 is sent only when at least one entry qualified.
	''' Otherwise a frmOpenTicketID dialog in AddToTicket mode receives the parameters, even if
	''' nothing qualified.
	''' </summary>
	Public Sub AddMailsToExistingSharePointTicket(oufFolder As MAPIFolder, objSelections As Object, blnViaSearch As Boolean)
10:     On Error GoTo L0
20:     If objSelections Is Nothing Then Exit Sub

30:     Dim strTicketID As String = ""
40:     Dim strRef As String = ""
50:     Dim strEntryID As String = "", strMsgFile As String = "", strAllMsgFiles As String = ""

60:     Dim strFolderPath As String = ""

70:     strFolderPath = Replace(oufFolder.FolderPath, " ", "*")

80:     If TypeOf objSelections Is Selection Then
90:         Dim vItem As Object
100:        If objSelections IsNot Nothing Then
110:            For Each vItem In objSelections
                    ' Items rejected here, or already carrying a TicketID, add nothing to either
                    ' list.
                    If IsUnSupportedEmailFormat(vItem) Then
120:                    strTicketID = GetFieldValueFromItem(vItem, "TicketID", vbString, False)

130:                    If strTicketID = "" Then
140:                        If strEntryID = "" Then
150:                            strEntryID = vItem.EntryID
160:                        Else
170:                            strEntryID = strEntryID & vbCrLf & vItem.EntryID
180:                        End If
                            strMsgFile = GetMailMSGFile(vItem)
                            ' An empty accumulator means no path has been stored yet, so the next
                            ' path is taken without a leading CRLF.
                            If strAllMsgFiles = "" Then
                                strAllMsgFiles = strMsgFile
                            Else
                                strAllMsgFiles = strAllMsgFiles & vbCrLf & strMsgFile
                            End If
190:                    End If
                    End If
200:            Next vItem
210:        End If
220:    Else
            ' Single-item path: the same filter applies, and no joining is needed.
            If IsUnSupportedEmailFormat(objSelections) Then
230:            strTicketID = GetFieldValueFromItem(objSelections, "TicketID", vbString, False)
240:            If strTicketID = "" Then
250:                strEntryID = objSelections.EntryID
                    strAllMsgFiles = GetMailMSGFile(objSelections)
260:            End If
            End If
270:    End If

280:    If blnViaSearch Then
290:        If strEntryID <> "" Then
                ' Command 4 holds the user name, email, folder path, folder StoreID and EntryID,
                ' item EntryIDs, an empty field, the MSG paths, then empty trailing fields. The
                ' text parts go through EncodeValue, while the store and folder IDs are inserted
                ' unencoded.
                strRef = "4|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & EncodeValue(strFolderPath) & "|" & oufFolder.StoreID & "|" & oufFolder.EntryID & "|" & EncodeValue(strEntryID) & "||" & EncodeValue(strAllMsgFiles) & "||||"
310:            subExecute("PeldeNor.IssueTrackerClient", Replace(strRef, " ", "*"))
320:        End If
330:    Else
340:        Dim frmSelectNewSharePointProject As frmOpenTicketID = New frmOpenTicketID
350:        frmSelectNewSharePointProject.TicketOpenAdd = enTicketOpenAdd.AddToTicket

            ' Same fields as command 4 but without the leading code and the MSG paths, which reach
            ' the form separately through strMsgs.
            strRef = (EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & EncodeValue(strFolderPath) & "|" & oufFolder.StoreID & "|" & oufFolder.EntryID & "|" & EncodeValue(strEntryID))
370:        frmSelectNewSharePointProject.strCommandParameters = strRef
            frmSelectNewSharePointProject.strMsgs = strAllMsgFiles

380:        If frmSelectNewSharePointProject.ShowDialog() = DialogResult.OK Then
390:            frmSelectNewSharePointProject.Close()
400:        End If
410:        frmSelectNewSharePointProject = Nothing
420:    End If
430:    Exit Sub
L0:
440:    subGlobalErrorHandler(Err, Erl, "mMain.AddMailsToExistingSharePointTicket", "")
	End Sub

	''' <summary>
	''' Needs a knowledge-base list URL in objTeamSettings. When it is empty, the user sees a
	''' message that differs in admin mode, and nothing else happens. Otherwise, if IsMailItem
	''' accepts the selected item and both its store ID and entry ID are non-empty, GetMailMSGFile
	''' supplies a file path and command 21 is sent.
	''' </summary>
	Public Sub ReplyEmailWithSharePointKB(blnExplorer As Boolean)
10:     On Error GoTo L1
20:     Dim objOLI As Object
30:     Dim strStoreID As String
40:     Dim strEntryID As String

70:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub

80:     If objTeamSettings.KBListSiteURL = "" Then
90:         If Not AdminMode() Then
100:            PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET, "PeldeNor Issue Tracker")
110:        Else
120:            PopupMessage(LANG_NO_KB_SHAREPOINT_LIST_CONFIGURED_YET_FOR_ADMIN, "PeldeNor Issue Tracker")
130:        End If
140:        Exit Sub
150:    End If

160:    On Error Resume Next
170:    objOLI = GetSelectedOutlookItem(blnExplorer, False)
180:    Err.Clear()

190:    If objOLI IsNot Nothing Then
200:        If IsMailItem(objOLI) = True Then
210:            On Error Resume Next
220:            strStoreID = objOLI.Parent.StoreID
230:            strEntryID = objOLI.EntryID

                Dim strFile As String = ""

240:            On Error GoTo L1
250:            If strStoreID <> "" And strEntryID <> "" Then

                    strFile = GetMailMSGFile(objOLI)


260:                Dim strCheckValueWith As String
                    ' Command 21 holds the user name, email, StoreID, EntryID and MSG path. As in
                    ' the other commands, spaces in the whole string become asterisks.
                    strCheckValueWith = "21|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & strStoreID & "|" & strEntryID & "|" & EncodeValue(strFile) & "|"
280:                subExecute("PeldeNor.IssueTrackerClient", Replace(strCheckValueWith, " ", "*"))
290:            End If
300:        End If
310:    End If

320:    objOLI = Nothing

330:    Exit Sub
L1:
340:    subGlobalErrorHandler(Err, Erl, "mMain.ReplyEmailWithSharePointKB", "")
	End Sub

	''' <summary>
	''' Sends command 17, which carries only the encoded user name and email.
	''' </summary>
	Public Sub SearchSharePointTickets()
10:     On Error GoTo L0
20:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub

30:     Dim strRef As String = "17|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"
50:     subExecute("PeldeNor.IssueTrackerClient", Replace(strRef, " ", "*"))

60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "mMain.CreateNewEmptySharePointKB", "")
	End Sub

	''' <summary>
	''' Sends command 15 with the same two identity fields as the search command.
	''' </summary>
	Public Sub ShowSummaryReportsFromSharePointTickets()
10:     On Error GoTo L0
20:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub

30:     Dim strRef As String = "15|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|"
50:     subExecute("PeldeNor.IssueTrackerClient", Replace(strRef, " ", "*"))

60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "mMain.ShowSummaryReportsFromSharePointTickets", "")
	End Sub

	''' <summary>
	''' Sends ShowOLAPStatistics to a separate target and adds intOutlookVersion as a third field.
	''' </summary>
	Public Sub ShowOLAPSharePointTickets()
10:     On Error GoTo L0
20:     If CheckIfConnectedToExistingSettings() = False Then Exit Sub

30:     Dim strRef As String = "ShowOLAPStatistics|" & EncodeValue(OutlookCurrentUserName) & "|" & EncodeValue(OutlookCurrentUserEmail) & "|" & intOutlookVersion & "|"

50:     subExecute("PeldeNor.IssueTrackerOLAPManager", Replace(strRef, " ", "*"))

60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "mMain.ShowOLAPSharePointTickets", "")
	End Sub


	''' <summary>
	''' Passes the application folder through fncClearEndSlash, then appends a backslash and the
	''' help file name. The file opens through ExecuteShell only if it exists; if it is missing,
	''' nothing happens.
	''' </summary>
	Public Sub OpenHelpManual()
10:     On Error GoTo L0

20:     Dim strPDFFile As String = GetAppFolderPath()
30:     strPDFFile = fncClearEndSlash(strPDFFile) & "\IssueTrackerTeamHelp.pdf"

40:     If My.Computer.FileSystem.FileExists(strPDFFile) Then
50:         Call ExecuteShell(strPDFFile)
60:     End If

70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "Toolbar.OpenHelpManual", "")
	End Sub


	''' <summary>
	''' Wraps subLicenseInformationClient so any error it raises reaches the global handler.
	''' </summary>
	Public Sub subLicenseInformation()

10:     On Error GoTo L0

20:     subLicenseInformationClient()

30:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "mMain.subLicenseInformation", "")

	End Sub

End Module
