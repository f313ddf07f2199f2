' Ticket actions are driven from Outlook items. A ticket number is read from an item's custom
' fields or from its subject, and the prefix code in the subject is mapped to a configured
' SharePoint list through objTeamSettings.objConfiguredListsMail. The result is then used to open
' the ticket's web page, to hand a pipe-delimited command line to the separate
' PeldeNor.TeamIssueTrackerClient process, or to strip every ticket reference from the item.
' Public entry points first check CheckIfConnectedToExistingSettings and fetch the item with
' mOutlookCode.GetSelectedOutlookItem. Errors not swallowed by On Error Resume Next go to
' subGlobalErrorHandler along with the Erl line number.
Imports System.Runtime.InteropServices
Imports PeldeNor.TeamIssueTrackerHelper
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Partial Public Module mMain

#Region "General Tasks"
    ''' <summary>
    ''' Builds the client command line in a fixed field order: action code, encoded user name,
    ''' encoded user email, the two alert flags, two empty fields, the encoded list key, the
    ''' SharePoint ID, then trailing empty fields. The action code is 2 normally and 14 when
    ''' blnRejectMode is True. CInt on a Boolean gives -1 for True and 0 for False, so the flags
    ''' travel as -1 or 0. Every space in the finished line becomes an asterisk before subExecute
    ''' launches the client.
    ''' </summary>
    Public Sub MarkCompleteTicket2(ByVal ConfiguredListKey As String, ByVal SP_ID As Integer, ByVal blnSendAlert As Boolean, ByVal blnInstantAlert As Boolean, ByVal blnRejectMode As Boolean)
10:     On Error GoTo ErrHandler
20:     Dim strCommandLine As String = ""

30:     If blnRejectMode = False Then
40:         strCommandLine = 2 & "|"
50:     Else
60:         strCommandLine = 14 & "|"
70:     End If

80:     strCommandLine = strCommandLine & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & CInt(blnSendAlert) & "|" & CInt(blnInstantAlert) & "|||" & mCommonCodes.EncodeValue(ConfiguredListKey) & "|" & SP_ID & "|||"
90:     mFileHandling.subExecute("PeldeNor.TeamIssueTrackerClient", Replace(strCommandLine, " ", "*"))
100:    Exit Sub

ErrHandler:
110:    subGlobalErrorHandler(Err, Erl, "mMain.MarkCompleteTicket2", "")
    End Sub
    ''' <summary>
    ''' Finds the URL of the ticket linked to the selected item and opens it through the shell. A
    ''' TicketID custom field above 0 wins, with the site taken from TicketSite and the list from
    ''' TicketList2, or from TicketList when TicketList2 is blank. Otherwise the ID and prefix are
    ''' parsed from the subject, and the prefix is looked up among the configured mail lists. Spaces
    ''' in the URL become %20. If neither route yields a URL, the method ends without a message.
    ''' </summary>
    Public Sub OpenTicketFromSharePointInWebBrowser(ByVal blnExplorer As Boolean)
10:     Dim intID As Integer = 0
20:     Dim strSite As String = ""
30:     Dim strList As String = ""
40:     Dim strURL As String = ""
50:     Dim ouiItem As Object = Nothing

60:     If Not CheckIfConnectedToExistingSettings() Then Exit Sub

70:     On Error Resume Next
80:     ouiItem = mOutlookCode.GetSelectedOutlookItem(blnExplorer, False)
90:     Err.Clear()

100:    If ouiItem Is Nothing Then Exit Sub

110:    On Error GoTo ErrHandler


120:    intID = mCommonCodes.fncNZ(mRedemption.GetFieldValueFromItem(ouiItem, "TicketID", VariantType.String, False), VariantType.Integer)

130:    If intID > 0 Then
            'Info is registered in the item. The information in the variables have to be checked, because the information can be empty (backward compatibility with other addin)

140:        strList = Trim(mRedemption.GetFieldValueFromItem(ouiItem, "TicketList2", VariantType.String, False))
150:        If strList = "" Then
160:            strList = Trim(mRedemption.GetFieldValueFromItem(ouiItem, "TicketList", VariantType.String, False))
170:        End If
180:        strSite = Trim(mRedemption.GetFieldValueFromItem(ouiItem, "TicketSite", VariantType.String, False))

190:        strURL = mCommonCodes.GetTicketURLToEmbedToMail(intID, strSite, strList)
200:    Else
210:        intID = mCommonCodes.GetIssueID(ouiItem.Subject)
220:        If intID > 0 Then
230:            Dim blnRejectionMode As Boolean = False
240:            Dim strTestPrefix As String = mCommonCodes.GetIssuePrefixCode(ouiItem.Subject, blnRejectionMode)

250:            If strTestPrefix <> "" Then
260:                Dim objConfiguredList As cConfiguredList
270:                On Error Resume Next
280:                objConfiguredList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strTestPrefix)

290:                If objConfiguredList Is Nothing = False Then
300:                    strList = objConfiguredList.ListName
310:                    strSite = objConfiguredList.ListSiteURL

320:                    strURL = mCommonCodes.GetTicketURLToEmbedToMail(intID, objConfiguredList.ListSiteURL, objConfiguredList.ListName)
330:                End If
340:                objConfiguredList = Nothing
350:            End If
360:        End If
370:    End If
380:    strURL = Replace(strURL, " ", "%20")

390:    If strURL <> "" Then
400:        mFileHandling.ExecuteShell(strURL)
410:    End If


420:    Exit Sub

ErrHandler:
430:    subGlobalErrorHandler(Err, Erl, "Main.OpenTicketFromSharePointInWebBrowser", "")
    End Sub
    ''' <summary>
    ''' Only mail items go on, and only when the subject carries both a ticket ID above 0 and a
    ''' prefix that matches a configured list. The list key is built from that list's site URL and
    ''' name with mVariables.GetKeyName. The item's parent folder supplies the entry ID, store ID
    ''' and path, which travel with the item's own EntryID so the client process can locate the
    ''' mail. If the parent cannot be read, the request is dropped silently. The TicketID custom
    ''' field is not consulted here.
    ''' </summary>
    Public Sub AddCommentToPublishedSharePointItem(ByVal blnExplorer As Boolean)
10:     Dim CurrentouiItem As Object = Nothing
20:     Dim strConfiguredListKey As String = ""
30:     Dim intID As Integer = 0

50:     If Not CheckIfConnectedToExistingSettings() Then Exit Sub

60:     On Error Resume Next
70:     CurrentouiItem = mOutlookCode.GetSelectedOutlookItem(blnExplorer, False)
80:     Err.Clear()


90:     On Error GoTo ErrHandler

110:    If CurrentouiItem IsNot Nothing Then
120:        If IsMailItem(CurrentouiItem) = True Then
130:            intID = mCommonCodes.GetIssueID(CurrentouiItem.Subject)

140:            If intID > 0 Then
150:                Dim blnRejectionMode As Boolean = False
160:                Dim strTestPrefix As String = mCommonCodes.GetIssuePrefixCode(CurrentouiItem.Subject, blnRejectionMode)

170:                If strTestPrefix <> "" Then

                        ' The lookup runs under On Error Resume Next, so an unknown prefix leaves
                        ' this Nothing instead of raising, and the Nothing test below skips the
                        ' rest.
                        Dim objConfiguredList As cConfiguredList

180:                    On Error Resume Next
190:                    objConfiguredList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strTestPrefix)
200:                    Err.Clear()

210:                    On Error GoTo ErrHandler

220:                    If objConfiguredList Is Nothing = False Then

230:                        strConfiguredListKey = mVariables.GetKeyName(objConfiguredList.ListSiteURL, objConfiguredList.ListName)

                            'Get the different elements from the Outlook Item
240:                        Dim strFolderEntryID As String
250:                        Dim strFolderStoreID As String
260:                        Dim strFolderFullPath As String
270:                        Dim strOutlookItemEntryID As String
280:                        Dim objOlParent As Outlook.MAPIFolder

290:                        On Error Resume Next
300:                        objOlParent = CurrentouiItem.Parent
310:                        Err.Clear()

320:                        If objOlParent Is Nothing = False Then

330:                            strFolderEntryID = objOlParent.EntryID
340:                            strFolderStoreID = objOlParent.StoreID
350:                            strFolderFullPath = objOlParent.FolderPath
360:                            strOutlookItemEntryID = CurrentouiItem.EntryID

370:                            AddCommentToPublishedSharePointItemCommandline(strConfiguredListKey, intID, strOutlookItemEntryID, strFolderEntryID, strFolderStoreID, strFolderFullPath)
380:                        End If
390:                    End If
400:                End If
410:            End If


420:        End If
430:    End If

440:    CurrentouiItem = Nothing
450:    Exit Sub

ErrHandler:
460:    subGlobalErrorHandler(Err, Erl, "Main.AddCommentToPublishedSharePointItem", "")
    End Sub
    ''' <summary>
    ''' Sends action code 6 followed by the encoded user name and email, the encoded folder path,
    ''' the store ID, the folder entry ID and the item entry ID, then the encoded list key and the
    ''' SharePoint ID. Only the user fields, the path and the key pass through EncodeValue; the IDs
    ''' are written as given. The optional arguments default to empty strings, so a caller that
    ''' supplies only a key and an ID produces empty fields in those positions.
    ''' </summary>
    Public Sub AddCommentToPublishedSharePointItemCommandline(ByVal ConfiguredListKey As String, ByVal SP_ID As Integer, Optional ByVal strEntry As String = "", Optional ByVal strFolderEntryID As String = "", Optional ByVal strFolderStoreID As String = "", Optional ByVal strFolderFullPath As String = "")

10:     On Error GoTo ErrHandler

20:     Dim objConfiguredList As cConfiguredList

30:     On Error Resume Next
40:     objConfiguredList = objTeamSettings.objConfiguredListsMail.DicList.Item(ConfiguredListKey)
50:     Err.Clear()

60:     On Error GoTo ErrHandler

80:     Dim Commandline As String = "6|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserName) & "|" & mCommonCodes.EncodeValue(mRedemption.OutlookCurrentUserEmail) & "|" & mCommonCodes.EncodeValue(strFolderFullPath) & "|" & strFolderStoreID & "|" & strFolderEntryID & "|" & strEntry & "|" & mCommonCodes.EncodeValue(ConfiguredListKey) & "|" & SP_ID & "|"
90:     mFileHandling.subExecute("PeldeNor.TeamIssueTrackerClient", Replace(Commandline, " ", "*"))
100:    Exit Sub

ErrHandler:
110:    subGlobalErrorHandler(Err, Erl, "mMain.AddCommentToPublishedSharePointItemCommandline", "")

    End Sub
    ''' <summary>
    ''' Removes ticket references after a Yes/No prompt. When the selection is an Outlook.Selection,
    ''' [COUNT] in the prompt is replaced by the number of items. Each item for which
    ''' GetTicketIDFromEmail finds an ID is cleared, and every item, cleared or not, then has any
    ''' open inspector closed. Any other returned object is handled as a single item with its own
    ''' prompt. Once the loop reaches On Error Resume Next, later failures in the loop are no longer
    ''' reported. The ribbon is refreshed afterwards so controls follow the changed items.
    ''' </summary>
    Public Sub subEmptyPublishedTagsFromOutlookItems(ByVal blnExplorer As Boolean)
10:     On Error GoTo ErrHandler

20:     Dim MBResult As MsgBoxResult
30:     Dim ouiItem As Object
40:     Dim ouiSelection As Object
50:     Dim intID As Integer = 0


70:     If Not CheckIfConnectedToExistingSettings() Then Exit Sub

80:     On Error Resume Next
90:     ouiSelection = mOutlookCode.GetSelectedOutlookItem(blnExplorer, False)

100:    If ouiSelection Is Nothing Then Exit Sub

110:    On Error GoTo ErrHandler

120:    If TypeOf ouiSelection Is Outlook.Selection Then
130:        If ouiSelection Is Nothing Then Exit Sub
140:        If ouiSelection.Count > 0 Then
150:            MBResult = MsgBox(Replace(LANG_UNTAG_REFERENCES_FROM_EMAILS, "[COUNT]", ouiSelection.Count), MsgBoxStyle.YesNo + MsgBoxStyle.Information, TOOLBARNAME)
160:            If MBResult = MsgBoxResult.Yes Then
170:                For Each ouiItem In ouiSelection
180:                    intID = GetTicketIDFromEmail(ouiItem)
190:                    If intID > 0 Then
200:                        subEmptyPublishedTagsFromOutlookItem(ouiItem)
210:                    End If
220:                    On Error Resume Next
230:                    CloseInspector(ouiItem.EntryID)
240:                Next
250:            End If
260:        End If
270:    Else
280:        MBResult = MsgBox(LANG_UNTAG_REFERENCES_FROM_EMAIL, MsgBoxStyle.YesNo + MsgBoxStyle.Information, TOOLBARNAME)
290:        If MBResult = MsgBoxResult.Yes Then
300:            intID = GetTicketIDFromEmail(ouiSelection)
310:            If intID > 0 Then
320:                subEmptyPublishedTagsFromOutlookItem(ouiSelection)
330:            End If
340:        End If
350:    End If
360:    RefreshRibbonControls()
370:    ouiSelection = Nothing
380:    Exit Sub

ErrHandler:
390:    subGlobalErrorHandler(Err, Erl, "Main.subEmptyPublishedTagsFromOutlookItems", "")
    End Sub

    ''' <summary>
    ''' Asks the add-in instance to invalidate its ribbon so controls can reflect the current items.
    ''' When no instance is set, nothing happens.
    ''' </summary>
    Public Sub RefreshRibbonControls()
10:     On Error GoTo ErrHandler

        If Not objAddinInstance Is Nothing Then
50:         objAddinInstance.InvalidateRibbon
        End If

60:     Exit Sub

ErrHandler:
70:     subGlobalErrorHandler(Err, Erl, "Main.DeleteItemsFromSharePoint", "")

    End Sub

    ''' <summary>
    ''' Walks the open inspector windows and closes only the first whose current item has the given
    ''' EntryID; Exit For stops the search there. olDiscard closes the window without saving its
    ''' pending edits and without prompting. The cast to Outlook._Inspector selects the Close
    ''' method, because on Inspector the name Close also refers to an event.
    ''' </summary>
    Public Sub CloseInspector(ByVal strItemEntryID As String)
10:     Dim objInspector As Outlook.Inspector

20:     On Error GoTo ErrHandler

30:     If mOutlookCode.oua.Inspectors.Count > 0 Then

40:         For Each objInspector In mOutlookCode.oua.Inspectors
50:             If objInspector.CurrentItem.EntryID = strItemEntryID Then
60:                 CType(objInspector, Outlook._Inspector).Close(OlInspectorClose.olDiscard)
70:                 Exit For
80:             End If
90:         Next
100:    End If
110:    objInspector = Nothing

120:    Exit Sub

ErrHandler:

130:    subGlobalErrorHandler(Err, Erl, "Main.CloseInspector", "")

    End Sub
#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Returns the value of the TicketID custom field. When that value is 0, it parses the subject
    ''' instead, but a subject ID counts only if the subject also yields a non-blank prefix code; an
    ''' ID alone is discarded and 0 is returned. An unreadable Subject is cleared by Resume Next, so
    ''' the parse sees an empty string. If the error handler runs, the function ends without a
    ''' Return and yields Integer's default of 0.
    ''' </summary>
    Private Function GetTicketIDFromEmail(ByVal ObjItem As Object) As Integer
10:     On Error GoTo ErrHandler

20:     Dim intID As Integer

30:     intID = mCommonCodes.fncNZ(mRedemption.GetFieldValueFromItem(ObjItem, "TicketID", VariantType.String, False), VariantType.Integer)
40:     If intID = 0 Then

50:         Dim strSubject As String

70:         On Error Resume Next
80:         strSubject = ObjItem.Subject
90:         Err.Clear()

100:        On Error GoTo ErrHandler

110:        intID = mCommonCodes.GetIssueID(strSubject)

            Dim strPrefix As String
120:        strPrefix = Trim(mCommonCodes.GetIssuePrefixCode(strSubject))

130:        If strPrefix = "" Then intID = 0

140:    End If

150:    Return intID

160:    Exit Function

ErrHandler:
170:    subGlobalErrorHandler(Err, Erl, "Main.GetTicketIDFromEmail", "")
    End Function
    ''' <summary>
    ''' Clears every trace of the ticket link from one item. This covers the SharePoint URL, the
    ''' bracketed entries in the subject, and the four custom fields TicketSite, TicketList,
    ''' TicketList2 and TicketID, which are set to empty strings. Mail items also get a flag request
    ''' built from LANG_RESET_REFERENCES_FROM_MAIL, with [ID] replaced by the literal text TicketID
    ''' and [NOW] by the current date and time, and their flag status is cleared.
    ''' </summary>
    Private Sub subEmptyPublishedTagsFromOutlookItem(ByVal ouiItem As Object)
10:     On Error GoTo ErrHandler

30:     If ouiItem IsNot Nothing Then
            Dim olUserPropColl As UserProperties = Nothing
            ' The message class is read before any change and written back just before Save, so
            ' the helper calls cannot leave the item with a different class. An empty read is not
            ' written back.
            Dim strMessageClass As String

40:         On Error Resume Next
50:         strMessageClass = ouiItem.MessageClass
            ' This single UserProperties collection is reused for all four field updates and
            ' released after the save.
            olUserPropColl = ouiItem.UserProperties
60:         Err.Clear()

70:         On Error GoTo ErrHandler

80:         mCommonCodes.EmptySharePointURLFromOutlookItem(ouiItem)
90:         EmptyTicketIDEntryInSubject(ouiItem)

100:        mOutlookCode.subSetUserDefinedFieldValue(olUserPropColl, "TicketSite", "", VariantType.String, True, True)
110:        mOutlookCode.subSetUserDefinedFieldValue(olUserPropColl, "TicketList", "", VariantType.String, True, True)
120:        mOutlookCode.subSetUserDefinedFieldValue(olUserPropColl, "TicketList2", "", VariantType.String, True, True)
130:        mOutlookCode.subSetUserDefinedFieldValue(olUserPropColl, "TicketID", "", VariantType.String, True, True)

140:        If TypeOf ouiItem Is Outlook.MailItem Then
150:            ouiItem.FlagRequest = Replace(Replace(LANG_RESET_REFERENCES_FROM_MAIL, "[ID]", "TicketID"), "[NOW]", FormatDateTime(Now, DateFormat.GeneralDate))
160:            ouiItem.FlagStatus = Microsoft.Office.Interop.Outlook.OlFlagStatus.olNoFlag
170:        End If

180:        If strMessageClass <> "" Then
190:            ouiItem.MessageClass = strMessageClass
200:        End If


210:        On Error Resume Next
220:        ouiItem.save()
            ' Save and release both run under Resume Next, so a failed save is not reported. The
            ' COM reference is released either way.
            mRedemption.ReleaseCOM(olUserPropColl)
            olUserPropColl = Nothing
230:    End If

240:    Exit Sub

ErrHandler:
250:    subGlobalErrorHandler(Err, Erl, "App.subEmptyPublishedTagsFromOutlookItem", "")
    End Sub

    ''' <summary>
    ''' Removes every bracketed segment from the subject, not only ID entries. For example, "[ID
    ''' 512] Printer down" splits on "[" into "" and "ID 512] Printer down". In the second piece "]"
    ''' sits at position 7, so Left gives "ID 512]", and replacing "[ID 512]" leaves " Printer down"
    ''' with its leading space, since nothing is trimmed. Pieces without "]" are kept. A subject
    ''' with no "[" is written back unchanged, and an empty subject is not written at all.
    ''' </summary>
    Public Sub EmptyTicketIDEntryInSubject(ByRef objOutlookItem As Object)
10:     On Error GoTo ErrHandler

        'Remove the old the Subject Entry [ID 512], [ID 512-512]
        'Needed to avoid that duplication of items occur when deleting from a synchronized SharePoint List to Outlook

20:     Dim strSubject As String
30:     Dim arrFunctionLocations As Object
40:     Dim strFunctionLocationID As String
50:     Dim strFunctionLocation1 As String
60:     Dim intPointer As Integer


        'No attention to possible errors
70:     On Error Resume Next
80:     strSubject = objOutlookItem.Subject
90:     Err.Clear()

100:    If strSubject <> "" Then
110:        arrFunctionLocations = Split(strSubject, "[")

120:        If UBound(arrFunctionLocations) > 0 Then
130:            For Each strFunctionLocationID In arrFunctionLocations
140:                intPointer = InStr(strFunctionLocationID, "]")
150:                If intPointer > 0 Then
160:                    strFunctionLocation1 = Left(strFunctionLocationID, intPointer)
170:                    strSubject = Replace(strSubject, "[" & strFunctionLocation1, "")
180:                End If
190:            Next
200:        End If
210:        objOutlookItem.Subject = strSubject
220:    End If

230:    Exit Sub

ErrHandler:
240:    subGlobalErrorHandler(Err, Erl, "EmailManager.EmptyTicketIDEntryInSubject", "")

    End Sub
#End Region
End Module
