' Merges Outlook mail items into the HTML conversation thread stored in a SharePoint ticket's
' body, and updates the ticket's status fields when it is resolved, reopened or rejected.
' ProcessEmailThreadInCaseItem is the main path: it reads the ticket's current body, extracts the
' newest part of the mail as HTML or text, puts a colored header from GetEmailThreadHeader in
' front of it, collects and renames attachments, appends the old body and hands everything to
' SaveIssueBodyToSharePoint. The Mark functions build their own header through
' GetHeaderForTicketResolution and push name/value field pairs through UpdateCaseBodyInSharePoint.
' The ticket-updating routines read the selected list and team settings from shared objects
' (objSelectedConfigureList, objTeamSettings) and report outcomes through subSendMessage, using a
' numeric prefix joined to the ticket ID.
Imports Microsoft.SharePoint.Client
Imports mshtml

Public Module mThreading
#Region "Enumerations"
    ''' <summary>
    ''' Outcome passed to SaveIssueBodyToSharePoint. ReOpened is 0, Resolved is 1 and None is
    ''' explicitly -2. None is the default and means no resolution change; it is the only value that
    ''' skips the resolution notifications there.
    ''' </summary>
    Public Enum enResolvedTicketType
        ReOpened
        Resolved
        None = -2
    End Enum
    ''' <summary>
    ''' Kind of entry written into the thread header. GetEmailThreadHeader picks the introduction
    ''' text from it. Reply_Received, Reply_Sent and Automated_Message also decide how
    ''' ProcessEmailThreadInCaseItem dates the entry and whether the mail text is kept. Values run
    ''' from 0 for Reply_Received to 7 for Rejected.
    ''' </summary>
    Public Enum EmailThreadEntries
        Reply_Received
        Reply_Sent
        Original_Message
        Automated_Message
        Comment_Added
        Mark_Resolved
        Reopen
        Rejected
    End Enum
#End Region
#Region "Attachment Files"
    ''' <summary>
    ''' Adds the mail item's attachments to dicAttachments. The dictionary is passed ByRef, so
    ''' entries collected earlier from the saved HTML body stay in it. The item is wrapped by
    ''' GetSafeObject first, and if that yields Nothing nothing is added. Errors go to the global
    ''' handler and leave whatever was already added.
    ''' </summary>
    Public Sub ExtractAttachmentFilesFromOutlookItemToDictionary(ByVal objMailItem As Object, ByRef dicAttachments As System.Collections.Generic.Dictionary(Of String, cNameValuePair))
        On Error GoTo L0

        Dim objMailItemSafe As Object

        objMailItemSafe = GetSafeObject(objMailItem)

        If Not (objMailItemSafe Is Nothing) Then

            Call CopyAttachmentsToTicket(objMailItemSafe, dicAttachments, True)

        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "Threading.ExtractAttachmentFilesFromOutlookItemToDictionary", "")

    End Sub
#End Region
#Region "Email Conversation"
    ''' <summary>
    ''' Returns HTML links for the attachments about to be uploaded to ticket TicketID. A dictionary
    ''' that is Nothing or empty gives an empty string.
    ''' </summary>
    Public Function GetHTMLListOfAttachments(ByVal TicketID As Integer, ByVal dicAttachments As System.Collections.Generic.Dictionary(Of String, cNameValuePair)) As String
        On Error GoTo L0

        Dim strHTMLAttachmentsList As String
        strHTMLAttachmentsList = ""

        Dim itmCurrentFile As cNameValuePair
        Dim strTmp As String
        Dim strListName As String

        ' The SharePoint list name used in attachment URLs comes from a registry setting keyed by
        ' the site URL, a slash and the list name. When that setting is blank, the configured list
        ' name with its symbols filtered out is used instead.
        strListName = Trim(ReadSettingFromRegistry("", objSelectedConfigureList.ListSiteURL + "/" + objSelectedConfigureList.ListName, ""))
        If strListName = "" Then
            strListName = FilterOutSymbolsFromListName(objSelectedConfigureList.ListName)
        End If

        If Not (dicAttachments Is Nothing) Then

            If dicAttachments.Count > 0 Then
                ' Builds comma-separated links, one per attachment whose name does not contain
                ' "image0"; the separator is only added after the first link. Example: site S,
                ' list L, ticket 42 and files a.pdf and b.doc give two anchors pointing at
                ' S/Lists/L/Attachments/42/a.pdf and S/Lists/L/Attachments/42/b.doc, joined by ",
                ' ". Both the URL and the visible name are HTML-encoded.
                For Each itmCurrentFile In dicAttachments.Values

                    If InStr(itmCurrentFile.FieldName, "image0") = 0 Then
                        strTmp = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) + "/Lists/" + strListName + "/Attachments/" + CStr(TicketID) + "/" + itmCurrentFile.FieldName
                        If strHTMLAttachmentsList = "" Then
                            strHTMLAttachmentsList = "<a href='" + System.Net.WebUtility.HtmlEncode(strTmp) + "'>" + System.Net.WebUtility.HtmlEncode(itmCurrentFile.FieldName) + "</a>"
                        Else
                            strHTMLAttachmentsList = strHTMLAttachmentsList + ", " + "<a href='" + System.Net.WebUtility.HtmlEncode(strTmp) + "'>" + System.Net.WebUtility.HtmlEncode(itmCurrentFile.FieldName) + "</a>"
                        End If

                    End If
                Next
            End If

        End If

        ' An empty result means there is nothing to list, and the caller then leaves out the New
        ' Attachments table.
        Return strHTMLAttachmentsList
L0:
        Call subGlobalErrorHandler(Err, Erl, "Threading.GetHTMLListOfAttachments", "")
    End Function
    ''' <summary>
    ''' Saves the mail as a file in a new GUID-named temp folder, reads it back as HTML and rewrites
    ''' the paths of its image files to the URLs they will have as SharePoint attachments of the
    ''' ticket. Each image is also added to dicAttachments, keyed by its file name, so the caller
    ''' uploads it under the name the rewritten HTML refers to. Returns an empty string when no file
    ''' was written, which makes the caller fall back to plain text.
    ''' </summary>
    Public Function GetHTMLBodyFromRTFMail(ByVal objMailItem As Object, ByVal TicketID As Integer, ByRef dicAttachments As System.Collections.Generic.Dictionary(Of String, cNameValuePair)) As String

        Dim CurrentFolder As System.IO.DirectoryInfo
        Dim strRandom As String
        Dim strRandomPathWithFileName As String

        Dim strFolderPath As String
        Dim strFilesFolderPath As String
        Dim filCurrent As System.IO.FileInfo

        Dim strHTML As String
        strHTML = ""

        Dim itmCurrentLevelA As cNameValuePair

        On Error GoTo L1

        ' The GUID folder keeps separate saves apart. The five-digit number from GetRandom(10000,
        ' 99999) becomes the file name, for example 12345.htm inside that folder.
        strFolderPath = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp) + "\" + GenerateGUID()
        strRandom = GetRandom(10000, 99999)
        strRandomPathWithFileName = fncClearEndSlash(strFolderPath) + "\" + strRandom + ".htm"

        ' Errors from SaveAs are cleared and ignored. Success is judged only by whether the .htm
        ' file exists afterwards.
        On Error Resume Next
        Call objMailItem.SaveAs(strRandomPathWithFileName, 5)
        Err.Clear()

        If My.Computer.FileSystem.FileExists(strRandomPathWithFileName) Then

            strHTML = My.Computer.FileSystem.ReadAllText(strRandomPathWithFileName)

            ' Files saved with the page are looked for in a sibling folder named after the random
            ' number plus "_files", e.g. 12345_files.
            strFilesFolderPath = fncClearEndSlash(strFolderPath) + "\" + strRandom + "_files"

            If My.Computer.FileSystem.DirectoryExists(strFilesFolderPath) Then

                CurrentFolder = My.Computer.FileSystem.GetDirectoryInfo(strFilesFolderPath)
                Dim strListName As String = Trim(ReadSettingFromRegistry("", objSelectedConfigureList.ListSiteURL + "/" + objSelectedConfigureList.ListName, ""))
                If strListName = "" Then
                    strListName = FilterOutSymbolsFromListName(objSelectedConfigureList.ListName)
                End If

                If Not (CurrentFolder Is Nothing) Then

                    ' Get all files.
                    For Each filCurrent In CurrentFolder.GetFiles()

                        Dim strOldString As String

                        Dim strNewString As String

                        ' Only files that IsValidImage accepts by extension are rewritten and
                        ' collected; other files in the folder are left alone.
                        If (IsValidImage(filCurrent.FullName)) Then

                            ' The HTML refers to each image by the relative path folder/file, e.g.
                            ' 12345_files/image001.png. Every occurrence is replaced by the
                            ' absolute attachment URL, built the same way as in
                            ' GetHTMLListOfAttachments.
                            strOldString = CurrentFolder.Name & "/" & filCurrent.Name
                            strNewString = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) + "/Lists/" + strListName + "/Attachments/" + CStr(TicketID) + "/" + filCurrent.Name

                            strHTML = Replace(strHTML, strOldString, strNewString)

                            itmCurrentLevelA = New cNameValuePair
                            With itmCurrentLevelA
                                .FieldName = filCurrent.Name
                                .FieldValue = filCurrent.FullName
                            End With

                            ' If the dictionary already holds a file with this name, the earlier
                            ' entry is kept and this one is not added, although its references in
                            ' the HTML have already been rewritten.
                            If Not (dicAttachments.ContainsKey(filCurrent.Name)) Then
                                dicAttachments.Add(filCurrent.Name, itmCurrentLevelA)
                            End If

                        End If

                    Next
                End If

                CurrentFolder = Nothing

            End If

        End If

        ' On success the function returns here; the L1 handler is reached only through an error
        ' jump.
        Return strHTML

L1:
        Call subGlobalErrorHandler(Err, Erl, "CaseHelper.GetHTMLBodyFromRTFMail", "")

    End Function
    ''' <summary>
    ''' Keeps attachments from the mail from replacing same-named files already attached to the
    ''' SharePoint ticket. For each existing attachment whose lower-cased file name is a key in
    ''' dictAttachments, the local file is renamed to a random five-digit prefix, an underscore and
    ''' the old name. The entry is then re-keyed under the new lower-cased name, and the old name is
    ''' replaced by the new one throughout EmailBody so the links in the thread stay valid.
    ''' </summary>
    Public Sub RemoveRedundantAttachmentsInSharePointIssueItem(ByVal TicketID As Integer, ByRef dictAttachments As System.Collections.Generic.Dictionary(Of String, cNameValuePair), ByRef EmailBody As String)
        On Error GoTo L0

        Dim itmCurrentLevelA As cNameValuePair

        Dim strFilename As String

        Dim strNewPath As String
        Dim insSharePointAttachment As SharePointAttachment
        Dim dictSharePointAttachments As System.Collections.Generic.Dictionary(Of String, SharePointAttachment)

        Dim strTempFileName As String
        Dim strOldPath As String

        strTempFileName = ""
        strNewPath = ""
        strOldPath = ""

        ' The connection must be opened in ticket mode before objSharePoint is asked for the
        ' ticket's current attachments.
        ConnectToSharePointListCommonCode(OperationMode.TicketMode)

        dictSharePointAttachments = objSharePoint.GetAttachmentsFromListItem(TicketID, False, "")

        If Not (dictSharePointAttachments Is Nothing) Then

            If dictSharePointAttachments.Count > 0 Then
                For Each insSharePointAttachment In dictSharePointAttachments.Values
                    ' These are reset for each attachment so values from a previous pass never
                    ' carry into this one.
                    strTempFileName = ""
                    strNewPath = ""
                    strOldPath = ""
                    strFilename = LCase(fncGetFileName(insSharePointAttachment.FileUrl))
                    If dictAttachments.ContainsKey(strFilename) Then
                        ' From here on, errors are ignored for the rest of the loop. A failed
                        ' lookup or rename therefore does not stop the other attachments from
                        ' being checked.
                        On Error Resume Next

                        itmCurrentLevelA = dictAttachments(strFilename)

                        Err.Clear()
                        If Not (itmCurrentLevelA Is Nothing) Then
                            strOldPath = itmCurrentLevelA.FieldName
                            ' Example: image001.png becomes a name such as 48213_image001.png. The
                            ' file stays in its folder; only its name changes.
                            strTempFileName = GetRandom(10000, 99999) & "_" & strOldPath
                            My.Computer.FileSystem.RenameFile(itmCurrentLevelA.FieldValue, strTempFileName)
                            strNewPath = fncClearEndSlash(fncGetFolderPath(itmCurrentLevelA.FieldValue)) & "\" & strTempFileName
                            ' The entry is updated and re-added only when the renamed file really
                            ' exists at the new path.
                            If My.Computer.FileSystem.FileExists(strNewPath) Then
                                itmCurrentLevelA.FieldName = strTempFileName
                                itmCurrentLevelA.FieldValue = strNewPath
                                dictAttachments.Add(LCase(strTempFileName), itmCurrentLevelA)
                                ' Every occurrence of the old file name in the body is replaced,
                                ' including inside the rewritten attachment URLs, so the HTML
                                ' points at the renamed upload.
                                EmailBody = Replace(EmailBody, strOldPath, strTempFileName)
                            End If

                        End If

                        ' The old key is removed whether or not the rename succeeded. A file that
                        ' could not be renamed is therefore left out of the attachments passed on
                        ' with the update.
                        dictAttachments.Remove(strFilename)

                    End If

                Next
            End If

            dictSharePointAttachments = Nothing
        End If
        Exit Sub

L0:
        Call subGlobalErrorHandler(Err, Erl, "CaseHelper.RemoveRedundantAttachmentsInSharePointIssueItem", "")

    End Sub
#End Region
#Region "Mark as Resolve/Reopen/Reject"
    ''' <summary>
    ''' Returns True when the message class, compared in upper case, matches one of the four listed
    ''' note classes. Errors are ignored, and the result otherwise stays at its initial False.
    ''' </summary>
    Public Function IsSupportedMailMessageClass(ByVal strMessageClass As Object) As Boolean
        On Error GoTo L1
        Dim blnResult As Boolean = False

        On Error Resume Next
        If UCase(strMessageClass) = "IPM.NOTE" Or UCase(strMessageClass) = "IPM.NOTE.MICROSOFT.CONVERSATION" Or UCase(strMessageClass) = "IPM.NOTE.SMIME.MULTIPARTSIGNED" Or UCase(strMessageClass) = "IPM.NOTE.SMIME" Then
            blnResult = True
        End If

        Err.Clear()

        Return blnResult
L1:
        Call subGlobalErrorHandler(Err, Erl, "Main.IsSupportedMailMessageClass", "")

    End Function

    ''' <summary>
    ''' Checks the item's message class against the accepted note classes, with errors ignored.
    ''' Returns False for Nothing. ProcessEmailThreadInCaseItem continues only when this returns
    ''' True.
    ''' </summary>
    Public Function IsUnSupportedEmailFormat(ByVal Item As Object) As Boolean
        On Error GoTo L1
        Dim blnResult As Boolean = False

        If Item Is Nothing Then
            Exit Function
        End If

        On Error Resume Next
        If UCase(Item.MessageClass) = "IPM.NOTE" Or UCase(Item.MessageClass) = "IPM.NOTE.MICROSOFT.CONVERSATION" Or UCase(Item.MessageClass) = "IPM.NOTE.SMIME.MULTIPARTSIGNED" Or UCase(Item.strMessageClass) = "IPM.NOTE.SMIME" Then
            blnResult = True
        End If

        Err.Clear()
        Return blnResult
L1:
        Call subGlobalErrorHandler(Err, Erl, "Main.IsUnSupportedEmailFormat", "")

    End Function

    ''' <summary>
    ''' Appends one mail item to a ticket's thread. Unless blnForceUpdate is set, an item that
    ''' already has a TicketID value is skipped. The current SharePoint body is read first. The
    ''' newest part of the mail is then extracted, a header for Entry is placed in front of it,
    ''' attachments are collected, renamed around existing SharePoint ones and listed, and the
    ''' previous body is appended below before SaveIssueBodyToSharePoint writes the result.
    ''' blnTicketDoesNotExist is ByRef, so the caller learns when the ticket is missing.
    ''' </summary>
    Public Function ProcessEmailThreadInCaseItem(ByVal TicketID As Integer, ByVal ouiMail As Object, ByVal Entry As EmailThreadEntries, Optional ByVal strSnippetMessage As String = "", Optional ByVal blnOpenInBrowser As Boolean = False, Optional ByVal blnForceUpdate As Boolean = False, Optional ByRef blnTicketDoesNotExist As Boolean = False) As Boolean
        On Error GoTo L7

        Dim strLatestEmailBody As String
        Dim strCurrentEmailBody As String
        Dim strSenderName As String
        Dim strSenderEmail As String
        Dim strNewHeader As String
        Dim dtmReceivedDate As Date
        Dim strFinalBody As String
        Dim dicOutAttachments As New Dictionary(Of String, cNameValuePair)
        Dim strNewAttachmentsHeader As String
        Dim strItemID As String
        Dim blnDeletedNotice As Boolean = False
        Dim strMessageClass As String

        Dim strTicketID As String
        Dim strInnerThreadExtractMode As String = ""

        ' Starts as None. It becomes ReOpened only when the body read sets blnDeletedNotice and
        ' intAutoReopenTicket is non-zero.
        Dim intReopenStatus As enResolvedTicketType = enResolvedTicketType.None

        If IsUnSupportedEmailFormat(ouiMail) Then

            If blnForceUpdate = False Then

                ' An item whose TicketID field already has a value is left alone, unless
                ' blnForceUpdate is set.
                strInnerThreadExtractMode = Trim(GetFieldValueFromItem(ouiMail, "TicketID", VariantType.String, False))
                If Not (strInnerThreadExtractMode = "") Then
                    Exit Function
                End If
            End If

            On Error GoTo L7

            ' Errors while reading the body are ignored; the flags that the read sets ByRef still
            ' decide what happens next.
            On Error Resume Next
            strLatestEmailBody = GetIssueBodyFromSharepointItem(TicketID, blnTicketDoesNotExist, blnDeletedNotice)

            If blnDeletedNotice = True Then
                If objTeamSettings.intAutoReopenTicket <> 0 Then
                    intReopenStatus = enResolvedTicketType.ReOpened
                End If
            End If

            Err.Clear()

            If blnTicketDoesNotExist = False Then
                On Error GoTo L7
                ' A body read back as "NIL" stops processing here: nothing is written and no
                ' message is sent.
                If Not (strLatestEmailBody = "NIL") Then

                    strMessageClass = UCase(ouiMail.MessageClass)
                    ' Besides the four note classes, post items (IPM.POST) are handled the same
                    ' way. Any other class jumps to the plain-text path.
                    If (IsSupportedMailMessageClass(strMessageClass) Or strMessageClass = "IPM.POST") Then

                        ' HTML extraction is used only when OutlookVersion reports more than 11;
                        ' otherwise the plain-text path is taken.
                        If OutlookVersion() > 11 Then

                            ' Old HTML Format Does Not Work in Outlook 2003

                            On Error Resume Next
                            ' BodyFormat 2 bodies are read directly through
                            ' GetSafeBodyFromOutlookItemForSharePointUpdate. Format 3 is saved to
                            ' a temp file and read back by GetHTMLBodyFromRTFMail, which also
                            ' fills dicOutAttachments with its images. An empty result from that
                            ' path, or any other format, falls back to plain text.
                            If ouiMail.BodyFormat = 2 Then
                                strCurrentEmailBody = GetSafeBodyFromOutlookItemForSharePointUpdate(ouiMail, TicketID)

                                strFinalBody = ExtractDataFromHTML(strCurrentEmailBody)
                            ElseIf ouiMail.BodyFormat = 3 Then
                                strCurrentEmailBody = GetHTMLBodyFromRTFMail(ouiMail, TicketID, dicOutAttachments)

                                If Not (strCurrentEmailBody = "") Then

                                    strFinalBody = ExtractDataFromHTML(strCurrentEmailBody)

                                Else
                                    GoTo SkipHTML

                                End If

                            Else
' Plain-text path: ExtractDataFromText cuts off the text from the first "From:" onward, and line
' breaks become <BR> so the text displays correctly inside the HTML thread.
SkipHTML:
                                strCurrentEmailBody = GetSafeBodyFromOutlookItem(ouiMail, True)
                                strFinalBody = ExtractDataFromText(strCurrentEmailBody)
                                strFinalBody = Replace(strFinalBody, vbCrLf, "<BR>")
                            End If

                        Else
                            GoTo SkipHTML
                        End If
                    Else
                        GoTo SkipHTML
                    End If

                    On Error GoTo L7
                    ' An empty extracted body means nothing is written to SharePoint for this
                    ' item.
                    If Not (strFinalBody = "") Then

                        strSenderEmail = GetSenderNameFromMailItem(ouiMail, False)
                        strSenderName = GetSenderNameFromMailItem(ouiMail, True)

                        ' Received replies are dated by their received time, with creation time as
                        ' fallback. Sent and automated messages use SentOn, or the current time if
                        ' SentOn cannot be read. Other entry kinds leave the date at its default
                        ' value.
                        If Entry = EmailThreadEntries.Reply_Received Then
                            On Error Resume Next
                            dtmReceivedDate = GetValidReceivedDate(ouiMail)
                        ElseIf Entry = EmailThreadEntries.Reply_Sent Or Entry = EmailThreadEntries.Automated_Message Then
                            On Error Resume Next
                            dtmReceivedDate = CDate(ouiMail.SentOn)
                            If Err.Number <> 0 Then
                                dtmReceivedDate = Now()
                            End If
                        End If

                        Err.Clear()
                        On Error GoTo L7
                        strItemID = ""
                        On Error Resume Next
                        ' The Outlook EntryID is passed into the header call. An item without one
                        ' is not threaded at all.
                        strItemID = ouiMail.EntryID
                        Err.Clear()
                        If strItemID = "" Then
                            Exit Function
                        End If

                        On Error GoTo L7
                        strNewHeader = GetEmailThreadHeader(strSenderEmail, strSenderName, dtmReceivedDate, Entry, strSnippetMessage, strItemID)

                        ' For normal entries the new header goes above the mail's own text,
                        ' followed by the attachment list and then the previous ticket body, so
                        ' the newest entry ends up on top. For automated messages the mail text is
                        ' dropped, and only the header is inserted into the existing body.
                        If Not (Entry = EmailThreadEntries.Automated_Message) Then

                            strFinalBody = InsertNewReplyBodyToCaseBody(strNewHeader, strFinalBody)

                            ' Use dicOutAttachments from RTF bodies
                            Call ExtractAttachmentFilesFromOutlookItemToDictionary(ouiMail, dicOutAttachments)

                            ' Must run after both attachment sources are merged into
                            ' dicOutAttachments and before the list is built, so that the list and
                            ' the body show the renamed file names.
                            Call RemoveRedundantAttachmentsInSharePointIssueItem(TicketID, dicOutAttachments, strFinalBody)
                            strNewAttachmentsHeader = GetHTMLListOfAttachments(TicketID, dicOutAttachments)
                            If Not (strNewAttachmentsHeader = "") Then

                                ' The attachment table goes after the mail text and before the
                                ' older body.
                                strFinalBody = strFinalBody & "<br>" & vbCrLf & NewAttachmentsHTML(strNewAttachmentsHeader)

                            End If

                            On Error Resume Next
                            strFinalBody = strFinalBody & vbCrLf & "<BR>" & vbCrLf & strLatestEmailBody
                            Err.Clear()
                        Else
                            On Error Resume Next
                            strFinalBody = InsertNewReplyBodyToCaseBody(strNewHeader, strLatestEmailBody)
                            Err.Clear()
                        End If

                        ' intReopenStatus is passed along so a reopened ticket has its Resolved,
                        ' status and Rejected fields reset in the same update.
                        Call SaveIssueBodyToSharePoint(TicketID, ouiMail, strFinalBody, dicOutAttachments, blnOpenInBrowser, intReopenStatus, Entry)

                    End If
                End If

            Else
                On Error GoTo L7
                ' When the ticket does not exist, its ID is prefixed with 9900 and sent as a
                ' message instead; ticket 42 gives "990042".
                strTicketID = "9900" & TicketID
                Call subSendMessage(strTicketID)
            End If

        End If

        Exit Function
L7:
        Call subGlobalErrorHandler(Err, Erl, "Threading.ProcessEmailThreadInCaseItem", "")
    End Function

    ''' <summary>
    ''' Builds a new ticket body from a Comment_Added header for the current user followed by the
    ''' comment text, with its CRLF line breaks turned into &lt;BR&gt;. The block is inserted right
    ''' after the opening body tag of the existing body through InsertNewReplyBodyToCaseBody. If the
    ''' existing body is empty, the result is the block followed by two &lt;BR&gt; tags.
    ''' </summary>
    Public Function GetHeaderForNewComment(ByVal strTicketOriginalBody As String, ByVal strComment As String) As String
        Dim strNewHeader As String
        Dim strFinalBody As String
        On Error GoTo L0
        Dim strCurrentUserName As String

        ' Uses the display name from GetCurrentUserInfo, falling back to the Outlook user name
        ' when that is empty.
        strCurrentUserName = GetCurrentUserInfo(enCurrentUserInfo.DisplayName)
        If strCurrentUserName = "" Then
            strCurrentUserName = OutlookCurrentUserName
        End If

        strNewHeader = GetEmailThreadHeader(strCurrentUserName, "", Now(), EmailThreadEntries.Comment_Added)

        strNewHeader = strNewHeader & Replace(strComment, vbCrLf, "<BR>") & "<BR><BR>"

        If Not (strTicketOriginalBody = "") Then

            strFinalBody = InsertNewReplyBodyToCaseBody(strNewHeader, strTicketOriginalBody)

        Else
            strFinalBody = strNewHeader & "<BR><BR>" & strTicketOriginalBody

        End If

        GetHeaderForNewComment = strFinalBody
        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "Threading.GetHeaderForNewComment", "")
    End Function
    ''' <summary>
    ''' Built the same way as GetHeaderForNewComment but without comment text. The header for
    ''' intEntry (for example Mark_Resolved, Reopen or Rejected) is put on top of the existing body,
    ''' or stands alone followed by two &lt;BR&gt; tags when the body is empty.
    ''' </summary>
    Public Function GetHeaderForTicketResolution(ByVal strTicketOriginalBody As String, ByVal intEntry As EmailThreadEntries) As String
        Dim strNewHeader As String
        Dim strFinalBody As String
        On Error GoTo L0
        Dim strCurrentUserName As String

        strCurrentUserName = GetCurrentUserInfo(enCurrentUserInfo.DisplayName)
        If strCurrentUserName = "" Then
            strCurrentUserName = OutlookCurrentUserName
        End If

        strNewHeader = GetEmailThreadHeader(strCurrentUserName, "", Now(), intEntry)

        If Not (strTicketOriginalBody = "") Then

            strFinalBody = InsertNewReplyBodyToCaseBody(strNewHeader, strTicketOriginalBody)

        Else
            strFinalBody = strNewHeader & "<BR><BR>" & strTicketOriginalBody

        End If

        GetHeaderForTicketResolution = strFinalBody
        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "Threading.GetHeaderForNewComment", "")
    End Function
    ''' <summary>
    ''' Sets or clears a ticket's rejected state in SharePoint. When rejecting, it also notifies the
    ''' caller and supervisors and removes the due-date appointments. Each field is written only if
    ''' the selected list maps it: HTMLBody gets a Rejected header on top of the current body;
    ''' Rejected gets CInt(blnRejected), which is -1 for True and 0 for False; ProblemStatus gets
    ''' the configured rejected status if one is set. Returns True only when
    ''' UpdateCaseBodyInSharePoint reports success.
    ''' </summary>
    Public Function MarkSharePointTicketAsRejected(ByVal TicketID As Integer, Optional ByVal blnRejected As Boolean = True, Optional ByVal blnDirectResolvedMode As Boolean = False, Optional ByVal blnSendAlert As Boolean = False, Optional ByVal blnInstant As Boolean = True) As Boolean
        Dim blnTicketDoesNotExist As Boolean
        Dim strCaseBody As String
        Dim itmTicketBody As cNameValuePair = New cNameValuePair()
        Dim itmRejected As cNameValuePair = Nothing
        Dim itmNewProblemStatus As cNameValuePair = Nothing

        Dim strAssignee As String = ""
        Dim strNewProblemStatus As String = ""

        On Error GoTo L0

        If objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody") Then
            ' The current body is read before the header is added, so the update carries the whole
            ' thread and not just the new header.
            strCaseBody = GetIssueBodyFromSharepointItem(TicketID, blnTicketDoesNotExist, False)

            With itmTicketBody
                .FieldName = GetSharePointFieldName("HTMLBody")
                If .FieldName <> "" Then
                    .FieldValue = GetHeaderForTicketResolution(strCaseBody, EmailThreadEntries.Rejected)
                Else
                    ' A mapped field with an empty name means the body is not updated, and Nothing
                    ' is passed for it.
                    itmTicketBody = Nothing
                End If
            End With
        End If

        If objSelectedConfigureList.Mappings.dicList.ContainsKey("Rejected") Then

            itmRejected = New cNameValuePair()
            With itmRejected
                .FieldName = GetSharePointFieldName("Rejected")
                .FieldValue = CInt(blnRejected)
            End With

            Dim strNewStatus As String
            strNewStatus = ""

            ' ProblemStatus gets a value only when rejecting and a rejected status is configured.
            ' With an empty setting the pair is dropped, and the status stays as it is.
            itmNewProblemStatus = New cNameValuePair()
            With itmNewProblemStatus
                .FieldName = GetSharePointFieldName("ProblemStatus")
                If blnRejected = True Then
                    strNewStatus = objTeamSettings.strStatusForRejectedTicket
                    If strNewStatus <> "" Then
                        .FieldValue = strNewStatus
                    Else
                        itmNewProblemStatus = Nothing
                    End If

                End If
            End With
        End If

        Dim blnUpdate As Boolean = False

        ' Fields not involved in rejection are passed as Nothing, so only the body, the status and
        ' the rejected flag change.
        blnUpdate = UpdateCaseBodyInSharePoint(OperationMode.TicketMode, TicketID, itmTicketBody, itmNewProblemStatus, Nothing, Nothing, Nothing, itmRejected, Nothing, Nothing, Nothing)

        If blnUpdate = True Then
            MarkSharePointTicketAsRejected = True

            ' The ticket is read again after the update, so the notifications and appointment
            ' removals use its saved data, including its technicians.
            Dim objData As New cDataEmpty()
            Call objData.FromSharePointTicket(TicketID, False)

            If blnRejected = True Then

                Call SendEmailNotificationToCallerOnTicketRejection(objData, blnDirectResolvedMode, blnSendAlert, blnInstant)
                Call SendEmailNotificationToSupervisorsOnTicketRejection(objData)

                ' For each technician with a non-empty name, the personal due-date appointment is
                ' removed. It is identified by the list prefix code, a hyphen and the ticket ID;
                ' prefix P and ticket 42 give "P-42". The shared SharePoint calendar entry is
                ' removed with the same key.
                If Not (objData.objTechnicians Is Nothing) Then
                    If objData.objTechnicians.dicList.Count > 0 Then
                        For Each itmTechnician As cTechnician In objData.objTechnicians.dicList.Values
                            strAssignee = itmTechnician.Name
                            If strAssignee <> "" Then
                                RemoveDueDateAppointmentFromTechnicianPersonalCalendar(objSelectedConfigureList.PrefixCode & "-" & TicketID, strAssignee)
                            End If

                        Next
                    End If
                End If
                RemoveDueDateAppointmentFromSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & TicketID)

                Dim strTicketID As String
                ' Rejection is reported with prefix 9700; ticket 42 gives "970042".
                strTicketID = "9700" & TicketID
                Call subSendMessage(strTicketID)
            End If

        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "EmailManager.MarkSharePointTicketAsRejected", "")
    End Function
    ''' <summary>
    ''' Resolves the ticket when blnResolved is True and reopens it otherwise. Like
    ''' MarkSharePointTicketAsRejected, it writes only mapped fields: a Mark_Resolved or Reopen
    ''' header on top of the current body, Resolved as -1 or 0, the configured resolved or reopened
    ''' status when one is set, and ResolvedDate as the current time, only when resolving. Returns
    ''' True only when the update succeeds, and the follow-up then depends on the direction.
    ''' </summary>
    Public Function MarkSharePointTicketAsResolved(ByVal TicketID As Integer, Optional ByVal blnResolved As Boolean = True, Optional ByVal blnDirectResolvedMode As Boolean = False, Optional ByVal blnSendAlert As Boolean = False, Optional ByVal blnInstant As Boolean = True) As Boolean
        Dim blnTicketDoesNotExist As Boolean
        Dim strCaseBody As String
        Dim itmTicketBody As cNameValuePair = New cNameValuePair()
        Dim itmResolved As cNameValuePair = Nothing
        Dim itmResolveDate As cNameValuePair = Nothing
        Dim itmNewProblemStatus As cNameValuePair = Nothing

        Dim strAssignee As String = ""
        Dim strNewProblemStatus As String = ""

        On Error GoTo L0

        If objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody") Then
            strCaseBody = GetIssueBodyFromSharepointItem(TicketID, blnTicketDoesNotExist, False)

            With itmTicketBody
                .FieldName = GetSharePointFieldName("HTMLBody")
                If .FieldName <> "" Then
                    If blnResolved = True Then
                        .FieldValue = GetHeaderForTicketResolution(strCaseBody, EmailThreadEntries.Mark_Resolved)
                    Else
                        .FieldValue = GetHeaderForTicketResolution(strCaseBody, EmailThreadEntries.Reopen)

                    End If

                Else
                    itmTicketBody = Nothing
                End If
            End With
        End If

        If objSelectedConfigureList.Mappings.dicList.ContainsKey("Resolved") Then

            itmResolved = New cNameValuePair()
            With itmResolved
                .FieldName = GetSharePointFieldName("Resolved")
                .FieldValue = CInt(blnResolved)
            End With

            Dim strNewStatus As String
            strNewStatus = ""

            ' Both directions take their status from team settings. An empty setting drops the
            ' pair, so ProblemStatus keeps its current value.
            itmNewProblemStatus = New cNameValuePair()
            With itmNewProblemStatus
                .FieldName = GetSharePointFieldName("ProblemStatus")
                If blnResolved = True Then
                    strNewStatus = objTeamSettings.strStatusForResolvedTicket
                    If strNewStatus <> "" Then
                        .FieldValue = strNewStatus
                    Else
                        itmNewProblemStatus = Nothing
                    End If

                Else
                    strNewStatus = objTeamSettings.strStatusForReopenedTicket
                    If strNewStatus <> "" Then
                        .FieldValue = strNewStatus
                    Else
                        itmNewProblemStatus = Nothing
                    End If
                End If

            End With
        End If

        ' The resolved date is stamped only when resolving; reopening leaves the existing value
        ' untouched.
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("ResolvedDate") Then
            If blnResolved = True Then
                itmResolveDate = New cNameValuePair()
                With itmResolveDate
                    .FieldName = GetSharePointFieldName("ResolvedDate")
                    .FieldValue = GetSharePointDate(Now())
                End With

            End If
        End If

        Dim blnUpdate As Boolean = False

        blnUpdate = UpdateCaseBodyInSharePoint(OperationMode.TicketMode, TicketID, itmTicketBody, itmNewProblemStatus, itmResolved, itmResolveDate, Nothing, Nothing, Nothing, Nothing, Nothing)

        If blnUpdate = True Then
            MarkSharePointTicketAsResolved = True

            Dim objData As New cDataEmpty()
            Call objData.FromSharePointTicket(TicketID, False)

            ' On resolution the caller and supervisors are notified, due-date appointments are
            ' removed from each named technician's calendar and from the SharePoint calendar, and
            ' 9300 followed by the ID is sent.
            If blnResolved = True Then

                Call SendEmailNotificationToCallerOnTicketResolution(objData, blnDirectResolvedMode, blnSendAlert, blnInstant)
                Call SendEmailNotificationToSupervisorsOnTicketCompletion(objData)

                If Not (objData.objTechnicians Is Nothing) Then
                    If objData.objTechnicians.dicList.Count > 0 Then
                        For Each itmTechnician As cTechnician In objData.objTechnicians.dicList.Values
                            strAssignee = itmTechnician.Name
                            If strAssignee <> "" Then
                                RemoveDueDateAppointmentFromTechnicianPersonalCalendar(objSelectedConfigureList.PrefixCode & "-" & TicketID, strAssignee)
                            End If

                        Next
                    End If
                End If
                RemoveDueDateAppointmentFromSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & TicketID)

                Dim strTicketID As String
                strTicketID = "9300" & TicketID
                Call subSendMessage(strTicketID)
            Else

                ' On reopening, technicians and supervisors are notified. If the ticket has a
                ' DueDate, its appointments are added back to technician mailboxes and/or the
                ' SharePoint calendar, according to the two general settings. Then 9600 followed
                ' by the ID is sent, e.g. "960042".
                SendEmailNotificationToTechnicianOnTicketReopening(objData)
                SendEmailNotificationToSupervisorsOnTicketReOpening(objData)

                If objData.dicList.ContainsKey("DueDate") Then

                    If objTeamSettings.objGeneralSettings.GetValue("intAddDueDateAppointmentToTechMailbox", VariantType.Integer) <> 0 Then
                        ' Technician appointments use "you" in the body, while the shared calendar
                        ' entry names all technicians.
                        Call AddDueDateAppointmentInTechnicianPersonalCalendars(objSelectedConfigureList.PrefixCode & "-" & TicketID, objData.strLocalSubject, objData.ToAppointmentBody(TicketID, "you"), objData.objTechnicians, objData.DueDate, False)
                    End If

                    If objTeamSettings.objGeneralSettings.GetValue("intMaintainDueDateSchedulesInSharePointCalendar", VariantType.Integer) <> 0 Then
                        Call AddDueDateAppointmentInSharePointCalendar(objSelectedConfigureList.PrefixCode & "-" & TicketID, objData.strLocalSubject, objData.ToAppointmentBody(TicketID, objData.strTechnicianNames), objData.DueDate)
                    End If
                End If

                Dim strTicketID As String
                strTicketID = "9600" & TicketID
                Call subSendMessage(strTicketID)

            End If

        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "EmailManager.MarkSharePointTicketAsResolved", "")
    End Function
    ''' <summary>
    ''' Writes a new thread body and the status fields implied by eResolvedType and Entry in a
    ''' single update, then runs the follow-up for the mail item. Resolved sets Resolved to -1,
    ''' stamps ResolvedDate, applies the resolved status and clears Rejected. Otherwise Entry
    ''' decides the status for a received or sent reply; a sent reply also resets
    ''' TITResponseDateTracking and stamps FirstResponseTime once. ReOpened additionally clears
    ''' Resolved and Rejected and applies the reopened status.
    ''' </summary>
    Public Sub SaveIssueBodyToSharePoint(ByVal ticketID As Integer, ByRef ouiMail As Object, ByVal strNewBodyToAdd As String, ByRef dicAttachments As Dictionary(Of String, cNameValuePair), Optional ByVal blnOpenInBrowser As Boolean = False, Optional ByVal eResolvedType As enResolvedTicketType = enResolvedTicketType.None, Optional ByVal Entry As EmailThreadEntries = EmailThreadEntries.Reply_Received)
        Dim itmTicketBody As cNameValuePair = New cNameValuePair()
        Dim itmResolved As cNameValuePair = Nothing
        Dim itmResolvedDate As cNameValuePair = Nothing
        Dim itmProblemStatus As cNameValuePair = Nothing
        Dim itmRejected As cNameValuePair = Nothing
        Dim itmTITResponseDateTracking As cNameValuePair = Nothing
        Dim itmFirstResponseTime As cNameValuePair = Nothing

        On Error GoTo L0
        If objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody") Then

            With itmTicketBody
                .FieldName = GetSharePointFieldName("HTMLBody")

                If .FieldName <> "" Then
                    .FieldValue = strNewBodyToAdd
                Else
                    itmTicketBody = Nothing
                End If
            End With
        End If

        If eResolvedType = enResolvedTicketType.Resolved Then
            If objSelectedConfigureList.Mappings.dicList.ContainsKey("Resolved") Then
                itmResolved = New cNameValuePair()
                With itmResolved
                    .FieldName = GetSharePointFieldName("Resolved")
                    .FieldValue = -1
                End With

            End If

            If objSelectedConfigureList.Mappings.dicList.ContainsKey("ResolvedDate") Then
                itmResolvedDate = New cNameValuePair()
                With itmResolvedDate
                    .FieldName = GetSharePointFieldName("ResolvedDate")
                    .FieldValue = GetSharePointDate(Now())
                End With
            End If

            ' Status settings are trimmed before use, and a blank setting leaves the ticket's
            ' status unchanged.
            If Trim(objTeamSettings.strStatusForResolvedTicket) <> "" Then
                If objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus") Then
                    itmProblemStatus = New cNameValuePair()
                    With itmProblemStatus
                        .FieldName = GetSharePointFieldName("ProblemStatus")
                        .FieldValue = Trim(objTeamSettings.strStatusForResolvedTicket)
                    End With
                End If

            End If

            If objSelectedConfigureList.Mappings.dicList.ContainsKey("Rejected") Then
                itmRejected = New cNameValuePair()
                With itmRejected
                    .FieldName = GetSharePointFieldName("Rejected")
                    .FieldValue = 0
                End With

            End If

        Else

            If Entry = EmailThreadEntries.Reply_Received Then
                If Trim(objTeamSettings.strStatusOfTicketOnReplyReceived) <> "" Then
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus") Then
                        itmProblemStatus = New cNameValuePair()
                        With itmProblemStatus
                            .FieldName = GetSharePointFieldName("ProblemStatus")
                            .FieldValue = Trim(objTeamSettings.strStatusOfTicketOnReplyReceived)
                        End With
                    End If
                End If
            ElseIf Entry = EmailThreadEntries.Reply_Sent Then
                If Trim(objTeamSettings.strStatusOfTicketOnReplySent) <> "" Then
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus") Then
                        itmProblemStatus = New cNameValuePair()
                        With itmProblemStatus
                            .FieldName = GetSharePointFieldName("ProblemStatus")
                            .FieldValue = Trim(objTeamSettings.strStatusOfTicketOnReplySent)
                        End With
                    End If
                End If

                ' Unlike the other fields, this one is written under its literal name rather than
                ' through GetSharePointFieldName.
                If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITResponseDateTracking") Then
                    itmTITResponseDateTracking = New cNameValuePair()
                    With itmTITResponseDateTracking
                        .FieldName = "TITResponseDateTracking"
                        .FieldValue = "0"
                    End With

                End If

                If objSelectedConfigureList.Mappings.dicList.ContainsKey("FirstResponseTime") Then
                    ' FirstResponseTime is stamped only while the ticket has none tagged, so later
                    ' replies never move it.
                    If IsFirstResponseTimeTaggedInSharePointTicket(ticketID) = False Then
                        itmFirstResponseTime = New cNameValuePair()
                        With itmFirstResponseTime
                            .FieldName = GetSharePointFieldName("FirstResponseTime")
                            .FieldValue = GetSharePointDate(Now())
                        End With
                    End If

                End If

            End If

            ' This check comes after the entry branch. For ReOpened, the reopened status therefore
            ' replaces a reply status set above, provided the reopened setting is non-empty.
            If eResolvedType = enResolvedTicketType.ReOpened Then
                If objSelectedConfigureList.Mappings.dicList.ContainsKey("Resolved") Then
                    itmResolved = New cNameValuePair()
                    With itmResolved
                        .FieldName = GetSharePointFieldName("Resolved")
                        .FieldValue = 0
                    End With

                End If

                If Trim(objTeamSettings.strStatusForReopenedTicket) <> "" Then
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("ProblemStatus") Then
                        itmProblemStatus = New cNameValuePair()
                        With itmProblemStatus
                            .FieldName = GetSharePointFieldName("ProblemStatus")
                            .FieldValue = Trim(objTeamSettings.strStatusForReopenedTicket)
                        End With
                    End If

                End If

                If objSelectedConfigureList.Mappings.dicList.ContainsKey("Rejected") Then
                    itmRejected = New cNameValuePair()
                    With itmRejected
                        .FieldName = GetSharePointFieldName("Rejected")
                        .FieldValue = 0
                    End With

                End If
            End If

        End If

        Dim blnUpdate As Boolean = False

        blnUpdate = UpdateCaseBodyInSharePoint(OperationMode.TicketMode, ticketID, itmTicketBody, itmProblemStatus, itmResolved, itmResolvedDate, Nothing, itmRejected, itmTITResponseDateTracking, itmFirstResponseTime, dicAttachments)

        If blnUpdate = True Then

            ' Follow-up happens only for a real mail item that is not an automated message. The
            ' subject is read with errors ignored and stays empty if it cannot be read.
            If Not (ouiMail Is Nothing) Then
                On Error Resume Next
                Dim subject As String
                subject = ouiMail.subject
                Err.Clear()

                On Error GoTo L0
                If Entry <> EmailThreadEntries.Automated_Message Then

                    Dim objAssignedTechnicians As cTechnicians
                    objAssignedTechnicians = GetAssignedTechnicianFromSharePointTicket(ticketID)
                    Dim strAssignedTechnicianNames As String
                    strAssignedTechnicianNames = ""
                    If Not (objAssignedTechnicians Is Nothing) Then
                        strAssignedTechnicianNames = objAssignedTechnicians.Names()
                    End If
                    ' Notifications and the message are sent only if the response flag and the
                    ' assigned technician names could be saved on the Outlook item.
                    If SaveResponseFlagToOutlookItem(ouiMail, ticketID, False, blnOpenInBrowser, strAssignedTechnicianNames) Then

                        ' Reply notifications are skipped when the subject contains curly
                        ' brackets.
                        If Not (HasCurlyBrackets(subject)) Then

                            Call SendEmailNotificationOnReplyReceived(ticketID)
                            Call SendEmailNotificationToSupervisorsOnReplyReceived(ticketID)

                        End If

                        If Not (eResolvedType = enResolvedTicketType.None) Then

                            ' The ticket is read again only when at least one of the five reopen
                            ' or completion notification settings is switched on.
                            If objTeamSettings.intNotifyTechnicianOnTicketReopening <> 0 Or objTeamSettings.intNotifySupervisorsOnTicketReopening <> 0 Or objTeamSettings.intNotifyCallerWhenTicketIsResolved <> 0 Or objTeamSettings.intNotifySupervisorsOnTicketCompletion <> 0 Or objTeamSettings.intNotifyStakeHoldersOnTicketCompletion <> 0 Then

                                Dim objNewData As New cDataEmpty

                                If objNewData.FromSharePointTicket(ticketID, False) Then
                                    If eResolvedType = enResolvedTicketType.ReOpened Then

                                        SendEmailNotificationToTechnicianOnTicketReopening(objNewData)
                                        SendEmailNotificationToSupervisorsOnTicketReOpening(objNewData)

                                    ElseIf eResolvedType = enResolvedTicketType.Resolved Then

                                        SendEmailNotificationToCallerOnTicketResolution(objNewData, False, False, True)
                                        SendEmailNotificationToSupervisorsOnTicketCompletion(objNewData)
                                        SendEmailNotificationToStakeHoldersOnTicketCompletion(objNewData)
                                    End If
                                End If
                                objNewData = Nothing

                            End If
                        End If

                        Dim strTicketID As String
                        ' The message prefix shows the outcome: 9300 for resolved, 9600 for
                        ' reopened and 9200 for a plain update. Ticket 42 with no resolution
                        ' change gives "920042".
                        If eResolvedType = enResolvedTicketType.Resolved Then
                            strTicketID = "9300" & ticketID
                        ElseIf eResolvedType = enResolvedTicketType.ReOpened Then
                            strTicketID = "9600" & ticketID
                        Else
                            strTicketID = "9200" & ticketID
                        End If

                        Call subSendMessage(strTicketID)
                    End If
                End If
            ElseIf eResolvedType = enResolvedTicketType.Resolved Then
                Dim strTicketID As String
                strTicketID = "9300" & ticketID
                Call subSendMessage(strTicketID)
            End If

        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "EmailManager.SaveIssueBodyToSharePoint", "")

    End Sub
#End Region
#Region "Email Thread Handling"
    ''' <summary>
    ''' Wraps the comma-separated attachment links in a one-cell bordered table labelled New
    ''' Attachments, followed by a &lt;br&gt;. The list is inserted as given, because the links were
    ''' already encoded when they were built.
    ''' </summary>
    Public Function NewAttachmentsHTML(ByVal strAttachmentsList As String) As String
        On Error GoTo L0
        Dim strSnippet As String
        strSnippet = "<table border=""1"" width=""100%"" bordercolor=""#808080"" style=""border-collapse: collapse"" bgcolor=""#F5F9FE"" cellpadding=""2"">" & vbCrLf & _
                    "<tr>" & vbCrLf & _
                    "<td><font face=""Tahoma"" style=""font-size: 9pt""><b>New Attachments:</b> " & strAttachmentsList & "</font></td>" & vbCrLf & _
                    "</tr>" & vbCrLf & _
                    "</table><br>"

        NewAttachmentsHTML = strSnippet

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "EmailManager.NewAttachmentsHTML", "")
    End Function

    ''' <summary>
    ''' Returns the colored bar that opens each thread entry: the date in general format in bold,
    ''' then an introduction chosen by Entry. Sender and recipient are HTML-encoded before use. An
    ''' Entry not listed leaves the introduction empty. Colors come from team settings and default
    ''' to #333333 text on a #BBDDFF background.
    ''' </summary>
    Public Function GetEmailThreadHeader(ByVal strSender As String, ByVal strRecipient As String, ByVal strDate As Date, ByVal Entry As EmailThreadEntries, Optional ByVal strAutomatedMessage As String = "", Optional ByVal MailEntryID As String = "") As String
        Dim strSnippet As String

        Dim strThreadIntroduction As String
        strThreadIntroduction = ""

        On Error GoTo L0
        strSender = System.Net.WebUtility.HtmlEncode(strSender)
        strRecipient = System.Net.WebUtility.HtmlEncode(strRecipient)

        If Entry = EmailThreadEntries.Reply_Received Then
            strThreadIntroduction = "Reply received from <b>" & strSender & "</b>"
        ElseIf Entry = EmailThreadEntries.Reply_Sent Then
            strThreadIntroduction = "Reply sent to <b>" & strRecipient & "</b> by '<b>" & strSender & "</b>'"

        ElseIf Entry = EmailThreadEntries.Automated_Message Then
            ' For this exact snippet text, the stakeholder recipients from team settings are named
            ' instead of strRecipient.
            If strAutomatedMessage = "New Ticket Availiability Sent to" Then
                strThreadIntroduction = strAutomatedMessage & " <b>" & objTeamSettings.strNotifyStakeHoldersOnNewTicket & "</b>"
            Else
                strThreadIntroduction = strAutomatedMessage & " <b>" & strRecipient & "</b>"
            End If

        ElseIf Entry = EmailThreadEntries.Original_Message Then
            strThreadIntroduction = "Problem description received from <b>" & strSender & "</b>"
        ElseIf Entry = EmailThreadEntries.Comment_Added Then
            strThreadIntroduction = "Comment added by <b>" & strSender & "</b>"
        ElseIf Entry = EmailThreadEntries.Mark_Resolved Then
            strThreadIntroduction = "Ticket Marked as Resolved by <b>" & strSender & "</b>"
        ElseIf Entry = EmailThreadEntries.Reopen Then
            strThreadIntroduction = "Ticket Re-opened by <b>" & strSender & "</b>"
        ElseIf Entry = EmailThreadEntries.Rejected Then
            strThreadIntroduction = "Ticket Rejected by <b>" & strSender & "</b>"
        End If

        Dim strColorFont As String
        strColorFont = objTeamSettings.strThreadColorFont
        If strColorFont = "" Then
            strColorFont = "#333333"
        End If

        Dim strColorBG As String
        strColorBG = objTeamSettings.strThreadColorBG
        If strColorBG = "" Then
            strColorBG = "#BBDDFF"
        End If

        strSnippet = "<br><br><DIV align=left>" & vbCrLf & _
                    "<TABLE bgcolor=""" & strColorBG & """ border=""0"" width=""100%"">" & vbCrLf & _
                    "<TR>" & vbCrLf & _
                    "<TD><font color=""" & strColorFont & """ face=""Tahoma"" style=""font-size: 9pt""><b>" & FormatDateTime(strDate, DateFormat.GeneralDate) & "</b> - " & strThreadIntroduction & "</font></TD>" & vbCrLf & _
                    "</TR>" & vbCrLf & _
                    "</TABLE>" & vbCrLf & _
                    "</DIV><BR>" & vbCrLf
        GetEmailThreadHeader = strSnippet

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "EmailManager.GetEmailThreadHeader", "")
    End Function

#End Region
#Region "ThreadingComponents"

    ''' <summary>
    ''' Uses ReceivedTime and falls back to CreationTime when reading or converting it raises an
    ''' error. If both fail, the result is the default Date value.
    ''' </summary>
    Public Function GetValidReceivedDate(ByVal ouiItem As Object) As Date
        On Error Resume Next
        Dim dtmReceivedDate As Date
        dtmReceivedDate = CDate(ouiItem.ReceivedTime)

        If Err.Number <> 0 Then
            dtmReceivedDate = CDate(ouiItem.CreationTime)
        End If

        Err.Clear()
        GetValidReceivedDate = dtmReceivedDate

    End Function

    ''' <summary>
    ''' Loads the mail HTML into an MSHTML document and looks for the first div whose style has a
    ''' solid top border in one of two listed colors with 3pt top padding. That div and everything
    ''' after it, to the end of the document, are removed, so only the content above it remains. The
    ''' remaining markup is returned wrapped in &lt;html&gt; tags again, because innerHTML of the
    ''' document element leaves out that element's own tag.
    ''' </summary>
    Public Function ExtractDataFromHTML(ByVal strHTMLBody As String) As String
        On Error GoTo L2
        Dim objPreviousBody As New HTMLDocument
        Dim itmTotalDiv As IHTMLElementCollection
        Dim itmCurrentDiv As IHTMLElement

        On Error Resume Next

        objPreviousBody.Write(strHTMLBody)

        itmTotalDiv = objPreviousBody.getElementsByTagName("div")

        For Each itmCurrentDiv In itmTotalDiv

            ' All three style checks must match: the border color, padding written as 3pt or
            ' 3.0pt, and a solid border style. Lower-casing makes the comparisons
            ' case-insensitive, and only the first matching div is used.
            If (LCase(itmCurrentDiv.getAttribute("style", 0).borderTopColor) = "#b5c4df" Or LCase(itmCurrentDiv.getAttribute("style", 0).borderTopColor) = "#e1e1e1") And (LCase(itmCurrentDiv.getAttribute("style", 0).paddingTop) = "3pt" Or LCase(itmCurrentDiv.getAttribute("style", 0).paddingTop) = "3.0pt") And LCase(itmCurrentDiv.getAttribute("style", 0).borderTopStyle) = "solid" Then

                Call ExcludeAllAfterElement(objPreviousBody, itmCurrentDiv)
                Exit For
            End If

        Next

        ' Errors from parsing or reading styles are ignored and cleared, so a body with no
        ' matching div is returned whole.
        Err.Clear()

        itmCurrentDiv = Nothing

        Return "<html>" & objPreviousBody.DocumentElement.innerHTML & "</html>"
L2:
        Call subGlobalErrorHandler(Err, Erl, "EmailConversation.ExtractRecentHTML", "")

    End Function

#End Region
#Region "Text Cleaning"
    ''' <summary>
    ''' Keeps the text before the first "From:"; for example, "Thanks" CRLF "From: A" becomes
    ''' "Thanks" CRLF. It then removes each run of five underscores and every "-----Original
    ''' Message-----" marker. A body without "From:" is kept whole apart from those removals.
    ''' </summary>
    Public Function ExtractDataFromText(ByVal strBody As String) As String
        Dim lngOffSet As Long

        On Error GoTo L0

        lngOffSet = InStr(1, strBody, "From:")
        Dim strSnippet As String
        If lngOffSet > 0 Then
            strSnippet = Left(strBody, lngOffSet - 1)
        Else
            strSnippet = strBody
        End If

        ' A run of seven underscores loses five and keeps two, since Replace removes
        ' non-overlapping five-character matches.
        strSnippet = Replace(strSnippet, "_____", "")
        strSnippet = Replace(strSnippet, "-----Original Message-----", "")

        ExtractDataFromText = strSnippet
        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "EmailConversation.ExtractRecentText", "")
    End Function
    ''' <summary>
    ''' Removes the markup from just before objElement to the end of the document. pointer1 is
    ''' placed before the element's opening tag and pointer2 at the end of the container (the start
    ''' flag is 0), and the range between them is deleted. Errors along the way are ignored.
    ''' </summary>
    Private Sub ExcludeAllAfterElement(ByRef objDoc As Object, ByRef objElement As Object)
        Dim objMarker As IMarkupServices
        Dim pointer1 As IMarkupPointer
        Dim pointer2 As IMarkupPointer
        Dim markupContainer As IMarkupContainer
        On Error Resume Next
        objMarker = objDoc
        markupContainer = objDoc

        objMarker.CreateMarkupPointer(pointer1)
        objMarker.CreateMarkupPointer(pointer2)

        pointer1.MoveAdjacentToElement(objElement, _ELEMENT_ADJACENCY.ELEM_ADJ_BeforeBegin)
        pointer2.MoveToContainer(markupContainer, 0)
        objMarker.remove(pointer1, pointer2)

        pointer1 = Nothing
        pointer2 = Nothing
        markupContainer = Nothing
        objMarker = Nothing
    End Sub
    ''' <summary>
    ''' Returns True when the visible text of the HTML, with CRLFs removed and trimmed, is empty.
    ''' The result starts as True, so an error while parsing or reading the text also yields True.
    ''' </summary>
    Private Function IsHTMLEmpty(ByVal strHTML As String) As Boolean
        On Error Resume Next
        Dim objPreviousBody As Object
        Dim strBody As String

        objPreviousBody = New HTMLDocument

        Dim objRange As IHTMLTxtRange

        IsHTMLEmpty = True

        objPreviousBody.Write(strHTML)
        objPreviousBody.Close()

        objRange = objPreviousBody.Body.createTextRange
        strBody = objRange.text

        strBody = Replace(strBody, vbCrLf, "")

        If Trim(strBody) = "" Then
            IsHTMLEmpty = True
        Else
            IsHTMLEmpty = False
        End If

        objRange = Nothing
        objPreviousBody = Nothing
    End Function
#End Region
#Region "Email Address Cleaning"

    ''' <summary>
    ''' Swaps the first two comma-separated parts, so "B,A" becomes "A B". The space after a comma
    ''' is kept, so "B, A" gives " A B". Parts after a second comma are dropped, and a name without
    ''' a comma is returned unchanged.
    ''' </summary>
    Private Function FormatName(ByVal Name As String) As String
        On Error GoTo L0
        If InStr(Name, ",") > 0 Then
            Dim arrNames() As String
            arrNames = Split(Name, ",")
            FormatName = arrNames(1) & " " & arrNames(0)
        Else
            FormatName = Name
        End If
        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "EmailConversation.FormatName", "")
    End Function

    ''' <summary>
    ''' Returns the content between the opening body tag and &lt;/BODY&gt;. The search runs on an
    ''' upper-cased copy so tags match in any case, and the same positions are cut from the
    ''' original. Example: "&lt;html&gt;&lt;body class=x&gt;Hi&lt;/body&gt;&lt;/html&gt;" has "&gt;"
    ''' at 20 and "&lt;/BODY&gt;" at 23, so Mid takes 2 characters from position 21 and gives "Hi".
    ''' Input of two characters or fewer, or without a body tag, is returned unchanged.
    ''' </summary>
    Public Function fncGetBodyWithout_HTML_HEAD_BODY(ByVal strHTMLDoc) As String

        On Error GoTo L1

        If Len(strHTMLDoc) > 2 Then

            Dim strTempDoc As String
            Dim iOffsetStart As Integer
            Dim iOffsetEnd As Integer

            strTempDoc = UCase(strHTMLDoc)
            iOffsetStart = InStr(1, strTempDoc, "<BODY")

            If iOffsetStart = 0 Then
                fncGetBodyWithout_HTML_HEAD_BODY = strHTMLDoc
                Exit Function
            End If

            iOffsetStart = InStr(iOffsetStart, strTempDoc, ">")

            iOffsetEnd = InStr(iOffsetStart, strTempDoc, "</BODY>")

            ' Without a closing tag, the length of the document is used as the end position.
            If iOffsetEnd = 0 Then
                iOffsetEnd = Len(strTempDoc)
            End If

            On Error Resume Next

            strTempDoc = Mid(strHTMLDoc, iOffsetStart + 1, iOffsetEnd - iOffsetStart - 1)

            ' Error 5 (invalid argument to Mid) returns the document unchanged instead of a
            ' partial cut.
            If Err.Number = 5 Then
                Err.Clear()
                fncGetBodyWithout_HTML_HEAD_BODY = strHTMLDoc
                Exit Function
            End If

            fncGetBodyWithout_HTML_HEAD_BODY = strTempDoc
        Else
            fncGetBodyWithout_HTML_HEAD_BODY = strHTMLDoc

        End If

        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl, "EmailConversation.fncGetBodyWithout_HTML_HEAD_BODY", "")

    End Function

#End Region
#Region "Sharepoint Body Thread"
    ''' <summary>
    ''' Inserts strReplyBody just after the opening body tag of strCaseBody, so it becomes the first
    ''' content. Example: "&lt;html&gt;&lt;body&gt;old&lt;/body&gt;&lt;/html&gt;" has "&lt;BODY" at
    ''' 7 and "&gt;" at 12, so Part1 is "&lt;html&gt;&lt;body&gt;" and the result is Part1, CRLF,
    ''' the reply, CRLF, then "old&lt;/body&gt;&lt;/html&gt;". Without a body tag, the reply is put
    ''' in front with a CRLF. If the tag ends the string, the reply and the case body are joined
    ''' with &lt;BR&gt;.
    ''' </summary>
    Public Function InsertNewReplyBodyToCaseBody(ByVal strReplyBody As String, ByVal strCaseBody As String) As String
        Dim strUCaseCaseBody As String
        Dim lngOffSet As Integer
        Dim strPart1 As String
        Dim strPart2 As String
        On Error GoTo L0
        strUCaseCaseBody = UCase(strCaseBody)

        lngOffSet = InStr(1, strUCaseCaseBody, "<BODY")
        If lngOffSet = 0 Then
            InsertNewReplyBodyToCaseBody = strReplyBody & vbCrLf & strCaseBody
            Exit Function
        End If

        lngOffSet = InStr(lngOffSet, strUCaseCaseBody, ">")
        strPart1 = Left(strCaseBody, lngOffSet)
        strPart2 = Right(strCaseBody, Len(strCaseBody) - lngOffSet)
        If Not (strPart1 = "") And Not (strPart2 = "") Then
            InsertNewReplyBodyToCaseBody = strPart1 & vbCrLf & strReplyBody & vbCrLf & strPart2
        Else
            InsertNewReplyBodyToCaseBody = strReplyBody & "<BR>" & strCaseBody
        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "EmailConversation.InsertNewReplyBodyToCaseBody", "")
    End Function
    ''' <summary>
    ''' Counterpart that inserts strReplyBody before the last closing body tag. Example:
    ''' "&lt;body&gt;x&lt;/body&gt;&lt;/html&gt;" has length 21 and "&lt;/BODY&gt;" at 8; 21 minus 8
    ''' is 13, which is not over 20, so the result is "&lt;body&gt;x", CRLF, the reply, CRLF, then
    ''' "&lt;/body&gt;&lt;/html&gt;". When more than 20 characters follow the tag's position, the
    ''' reply is appended at the very end instead.
    ''' </summary>
    Public Function InsertNewReplyBodyToCaseBodyEnd(ByVal strReplyBody As String, ByVal strCaseBody As String) As String
        Dim strUCaseCaseBody As String
        Dim lngOffSet As Long
        Dim strPart1 As String
        Dim strPart2 As String
        On Error GoTo L0
        strUCaseCaseBody = UCase(strCaseBody)

        lngOffSet = InStrRev(strUCaseCaseBody, "</BODY>")

        If Len(strUCaseCaseBody) - lngOffSet > 20 Then
            InsertNewReplyBodyToCaseBodyEnd = strCaseBody & vbCrLf & strReplyBody
            Exit Function
        End If

        strPart1 = Left(strCaseBody, lngOffSet - 1)
        strPart2 = Right(strCaseBody, Len(strCaseBody) - lngOffSet + 1)
        If Not (strPart1 = "") And Not (strPart2 = "") Then
            InsertNewReplyBodyToCaseBodyEnd = strPart1 & vbCrLf & strReplyBody & vbCrLf & strPart2
        Else
            InsertNewReplyBodyToCaseBodyEnd = strCaseBody & vbCrLf & strReplyBody
        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "EmailConversation.InsertNewReplyBodyToCaseBodyEnd", "")
    End Function

#End Region
#Region "Image Handling"
    ''' <summary>
    ''' Accepts BMP, PNG, GIF, JPG and JPEG by the last characters of the name, compared in upper
    ''' case. A name ending in JPEG must have a dot before it, so "a.jpeg" passes but "ajpeg" does
    ''' not. Anything else returns the default False.
    ''' </summary>
    Public Function IsValidImage(ByVal strFileName As String) As Boolean
        On Error Resume Next

        Select Case UCase(Right(strFileName, 4))
            Case ".BMP"
                IsValidImage = True
            Case ".PNG"
                IsValidImage = True
            Case ".GIF"
                IsValidImage = True
            Case ".JPG"
                IsValidImage = True
            Case "JPEG"
                If UCase(Right(strFileName, 5)) = ".JPEG" Then
                    IsValidImage = True
                End If
        End Select

        Err.Clear()
    End Function
#End Region
End Module
