' Pulls a knowledge-base item's HTML body and attachment flag from a SharePoint list and turns
' them into content for an outgoing Outlook mail. ExtractKBHtmlBodyFromSharePoint fills HTMLBody
' and HasAttachments on the instance, and ReplyKBToEmail and GetPreviewHTML call it first so the
' later steps read current values. ReplyToEmail either embeds referenced images as CID attachments
' and rewrites the draft's body (embed option 2), or writes the body to a temporary .htm file and
' returns that path. SubstituteVariables fills KB_ placeholders in reply templates from the item
' and the original message's sender, and InsertKBURLIntoEmail prepends a link to the item's
' display form instead of its body.
Imports System.IO
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Excel
Imports Microsoft.SharePoint.Client
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class cKB



    ''' <summary>
    ''' Queries the list for the row whose ID equals Me.ID and copies the first returned row's
    ''' attachment flag and body into the instance. Nothing is assigned when no server path is set,
    ''' when GetListItems' flag comes back False, or when no row matches, so callers then keep
    ''' whatever HTMLBody and HasAttachments already held.
    ''' </summary>
    Public Sub ExtractKBHtmlBodyFromSharePoint()

10:     On Error GoTo err_Renamed

        Dim spCaseItem As Microsoft.SharePoint.Client.ListItem
        ' Holds a CAML query; the Eq on the Counter-typed ID field picks one row, e.g. Me.ID 42
        ' gives <Value Type="Counter">42</Value>.
        Dim Query As String
        ' Filled by GetListItems; the returned items are read only when it comes back True.
        Dim bolError As Boolean
30:     Dim spItems As IEnumerable(Of ListItem) = Nothing

        ' Only these fields are fetched; the body column's internal name is looked up through
        ' GetSharePointFieldName rather than written literally.
        Dim colListsToRetrieve As List(Of String)

50:     colListsToRetrieve = New List(Of String)
80:     Call mSharePoint.ConnectToSharePointListCommonCode()
90:     colListsToRetrieve.Add("ID")
100:    colListsToRetrieve.Add("Attachments")
110:    colListsToRetrieve.Add(GetSharePointFieldName("HTMLBody"))

120:    Query = "<Query><Where><Eq>"
130:    Query = Query & "<FieldRef Name=""ID"" />"
140:    Query = Query & "<Value Type=""Counter"">" & Me.ID & "</Value>"
150:    Query = Query & "</Eq></Where></Query>"

160:    If objSharePoint.ServerPath = "" Then Exit Sub
170:    spItems = objSharePoint.GetListItems(colListsToRetrieve, Query, bolError)
180:    If bolError = False Then Exit Sub

190:    If spItems IsNot Nothing Then
200:        If spItems.Count > 0 Then
210:            spCaseItem = Nothing
220:            spCaseItem = spItems.ElementAtOrDefault(0)
230:            If spCaseItem IsNot Nothing Then
240:                Me.HasAttachments = spCaseItem("Attachments")
250:                Me.HTMLBody = mCommonCodes.fncNZ(spCaseItem.FieldValues(GetSharePointFieldName("HTMLBody")), vbString)
                End If
            End If
        End If
330:    Exit Sub

' Errors are reported with the failing label from Erl; fields assigned before the failure keep
' their new values.
err_Renamed:
340:    Call subGlobalErrorHandler(Err, Erl, "cKB.ExtractKBHtmlBodyFromSharePoint", "")
    End Sub
    ''' <summary>
    ''' Refreshes the body and attachment flag from SharePoint, then passes them to ReplyToEmail.
    ''' The result is the draft item for embed option 2, the temporary .htm path otherwise, or
    ''' Nothing when ReplyToEmail exits early or fails.
    ''' </summary>
    Public Function ReplyKBToEmail(ByVal ouiOutGoingEmail As Object, ByVal strCaseID As String, ByVal intEmbedOption As Integer, ByVal objMail As Object) As Object
10:     On Error GoTo err_Renamed
20:     Dim StrAdditionalAttachment As Object = Nothing

30:     Call ExtractKBHtmlBodyFromSharePoint() 'Get KB HTMLBody from SharePoint

40:     StrAdditionalAttachment = ReplyToEmail(ouiOutGoingEmail, intEmbedOption, objMail, Me.HasAttachments)

50:     Return StrAdditionalAttachment

' After the handler runs, the function ends without a Return, so the caller gets Nothing.
err_Renamed:
70:     Call subGlobalErrorHandler(Err, Erl, "cKB.ReplyKBToEmail", "")
    End Function

    ''' <summary>
    ''' Builds HTML for display. With attachments, the body is passed through
    ''' DownloadImagesFromListItem for this item's ID. SiteAssets and Shared Documents image
    ''' references are then rebased onto the configured site URL. fncClearEndSlash strips any
    ''' trailing slash first, so exactly one slash sits before SiteAssets or Shared%20Documents.
    ''' </summary>
    Public Function GetPreviewHTML() As String
10:     On Error GoTo err_Renamed

20:     Call ExtractKBHtmlBodyFromSharePoint() 'Get KB HTMLBody from SharePoint

30:     Dim HTMLBody As String = Me.HTMLBody

40:     If Me.HasAttachments Then
50:         Call mSharePoint.ConnectToSharePointListCommonCode()
60:         HTMLBody = objSharePoint.DownloadImagesFromListItem(Me.ID, HTMLBody, Nothing, Nothing, True)
        End If

80:     HTMLBody = ReplaceSiteAssetsImage(HTMLBody, mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/SiteAssets/Lists/")
90:     HTMLBody = ReplaceSharedDocumentsImage(HTMLBody, mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Shared%20Documents/")

100:    Return HTMLBody

' On error the handler runs and the function returns Nothing.
err_Renamed:
120:    Call subGlobalErrorHandler(Err, Erl, "cKB.GetPreviewHTML", "")
    End Function

    ''' <summary>
    ''' Each downloaded attachment is classed by searching the stored body for its file name
    ''' followed by a double quote. No match adds it as a plain file attachment. A match with option
    ''' 2 attaches it with a content ID and points the body at cid:name. Any other match points the
    ''' body at the local path. ouiOutGoingEmail is ByRef because the option 2 path replaces the
    ''' caller's reference.
    ''' </summary>
    Private Function ReplyToEmail(ByRef ouiOutGoingEmail As Object, ByVal intEmbedOption As Integer, ByVal objMail As Object, ByVal HasAttachments As Boolean) As Object

10:     On Error GoTo err_Renamed
        Dim FileName As String
        Dim a As SharePointAttachment
        Dim attachlocalpath As String
        Dim strEmailBody As String
        Dim dicAttachmentList As Dictionary(Of String, SharePointAttachment)
        Dim strError As String
        ' Position of name plus quote in Me.HTMLBody, not in the body being rewritten; e.g.
        ' src="logo.png" matches logo.png", while 0 means the name is not referenced as an
        ' attribute value.
        Dim iPos As Long
        Dim Body_Template As String
        ' The draft's existing body, kept so the KB content or filled template can be placed in
        ' front of it with two line breaks.
        Dim strOldBodyContent As String

20:     If Me.ID = 0 Then
            ' ID 0 matches no list row, so nothing is built and Nothing is returned.
            Exit Function
        End If
60:     strEmailBody = Me.HTMLBody

80:     strError = ""

120:    If (HasAttachments) Then
130:        Call mSharePoint.ConnectToSharePointListCommonCode()
140:        dicAttachmentList = objSharePoint.GetAttachmentsFromListItem(Me.ID, True, strError)
150:        If dicAttachmentList.Count > 0 Then
160:            For Each a In dicAttachmentList.Values

                    ' File-name part of the downloaded path, used both to find the reference in
                    ' the body and as the content ID.
                    Dim strAttachmentName As String
170:                attachlocalpath = a.FileLocalPath

180:                strAttachmentName = fncGetFileName(attachlocalpath)

190:                If My.Computer.FileSystem.FileExists(attachlocalpath) = True Then
200:                    iPos = InStr(Me.HTMLBody, strAttachmentName & """")
210:                    If iPos = 0 Then
                            'This is a file attachment
220:                        ouiOutGoingEmail.Attachments.Add(attachlocalpath)
                        ElseIf intEmbedOption = 2 Then
                            'This is an embedded image, and it's meant to be inserted
250:                        On Error Resume Next
260:                        ouiOutGoingEmail.Save()

270:                        Err.Clear()
280:                        FileName = ouiOutGoingEmail.EntryID

                            'We have to save right away inorder for the attachments to take effect
290:                        Call AttachImageWithCIDToOutlookItem(ouiOutGoingEmail, attachlocalpath, strAttachmentName)
300:                        strEmailBody = Trim(AppendHTMLBodyWithCIDImage(strEmailBody, strAttachmentName, "cid:" & strAttachmentName))
310:                        If strEmailBody = "" Then strEmailBody = Me.HTMLBody
                        Else
330:                        strEmailBody = Trim(AppendHTMLBodyWithCIDImage(strEmailBody, strAttachmentName, attachlocalpath))
                        End If
                    End If
                Next
            End If
        End If


410:    If intEmbedOption = 2 Then
420:        Body_Template = objTeamSettings.ReplyTemplates.GetValue("TemplateInline")
430:        strOldBodyContent = ouiOutGoingEmail.HTMLBody
460:        strEmailBody = FixOrphanedImageLink(strEmailBody, mCommonCodes.fncClearEndSlash(GetSiteURLLeftOfFirstSlash(objSelectedConfigureList.ListSiteURL)) & "/")
470:        If objTeamSettings.intUseReplyTemplate <> 0 Then
480:            If Body_Template <> "" Then
490:                Me.HTMLBody = strEmailBody
                    'Replace the fields in the template with the email fields
500:                strEmailBody = SubstituteVariables(Body_Template, objMail)
                End If
            End If
530:        ouiOutGoingEmail.HTMLBody = strEmailBody & "<br><br>" & strOldBodyContent
        Else
550:        If objTeamSettings.intUseReplyTemplate <> 0 Then
560:            Body_Template = objTeamSettings.ReplyTemplates.GetValue("TemplateFile")
570:            If Body_Template <> "" Then
                    'Replace the fields in the template with the email fields
580:                Body_Template = SubstituteVariables(Body_Template, objMail)

590:                ouiOutGoingEmail.Save()

600:                strOldBodyContent = ouiOutGoingEmail.HTMLBody
610:                ouiOutGoingEmail.HTMLBody = Body_Template & "<br><br>" & strOldBodyContent

                End If
            End If
        End If


650:    On Error Resume Next
660:    ouiOutGoingEmail.Save()
670:    Err.Clear()
680:    If intEmbedOption = 2 Then
690:        On Error Resume Next
            ' The saved draft is moved to the Inbox and the returned copy moved back to Drafts.
            ' Because ouiOutGoingEmail is ByRef, the caller's variable ends up pointing at the
            ' item from the second Move. If the first Move yields Nothing, the caller's variable
            ' stays Nothing and the function returns Nothing.
            Dim objInspectorCopy
700:        objInspectorCopy = ouiOutGoingEmail.Move(GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox))
710:        Err.Clear()

720:        ouiOutGoingEmail = Nothing
730:        If Not objInspectorCopy Is Nothing Then
740:            On Error Resume Next
750:            ouiOutGoingEmail = objInspectorCopy.Move(GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts))
760:            Return ouiOutGoingEmail
            End If
        Else
            ' Holds a full file path: the Windows temp folder plus a new GUID and .htm, so each
            ' call writes its own file. Before writing, image references are rebased. A body with
            ' neither <html nor <body (checked case-insensitively) is wrapped in a minimal
            ' document. The path is returned only if the file exists after writing.
            Dim strTempFolder As String
800:        strTempFolder = mCommonCodes.fncClearEndSlash(mDownloadFilesFromWWW.GetWindowsTempFolder()) & "\" & GenerateGUID() & ".htm"

810:        On Error Resume Next

820:        If My.Computer.FileSystem.FileExists(strTempFolder) Then
                ' A file of the same name is removed first. Errors here are ignored under Resume
                ' Next and cleared before trapping with err_Renamed resumes.
                My.Computer.FileSystem.DeleteFile(strTempFolder)
            End If
830:        Err.Clear()

840:        On Error GoTo err_Renamed
850:        strEmailBody = ReplaceSiteAssetsImage(strEmailBody, mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/SiteAssets/Lists/")
860:        strEmailBody = ReplaceSharedDocumentsImage(strEmailBody, mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Shared%20Documents/")
870:        If InStr(LCase(strEmailBody), "<html") = 0 And InStr(LCase(strEmailBody), "<body") = 0 Then
880:            strEmailBody = "<html><head><title>something</title></head><body>" & strEmailBody & "</body></html>"
            End If

900:        My.Computer.FileSystem.WriteAllText(strTempFolder, strEmailBody, False)

910:        If My.Computer.FileSystem.FileExists(strTempFolder) Then
920:            Return strTempFolder
            End If

        End If

950:    Exit Function

' Reports the error with its label; the function returns Nothing, and any changes already saved on
' the draft stay in place.
err_Renamed:
960:    Call subGlobalErrorHandler(Err, Erl, "cKB.ReplyToEmail", "")

    End Function
    ''' <summary>
    ''' Prepends to the draft a link to the item's list display form. The URL's list segment is read
    ''' from a registry setting keyed by site URL plus list name. When that setting is blank, it
    ''' falls back to the list name with symbols filtered out. E.g. case 17 gives
    ''' .../Lists/&lt;segment&gt;/DispForm.aspx?id=17 with link text KB #17 - subject. When a
    ''' TemplateURL template exists, the link is stored in HTMLBody, so the template's KB_BODY
    ''' placeholder expands to it.
    ''' </summary>
    Public Function InsertKBURLIntoEmail(ByVal strCaseID As String, ByRef ouiOutGoingEmail As Object, ByVal ouiOriginalEmail As Object) As Object
        Dim strOldBodyContent As String

        Dim strURL As String
        Dim strBody_Template As String
        ' Registry override for the list's URL segment, trimmed so whitespace alone counts as
        ' unset.
        Dim strAlternateListItemURL As String
20:     Dim strAdditionalContent As String = ""


40:     strAlternateListItemURL = Trim(ReadSettingFromRegistry("", objSelectedConfigureList.ListSiteURL & "/" & objSelectedConfigureList.ListName, ""))
50:     If strAlternateListItemURL = "" Then strAlternateListItemURL = FilterOutSymbolsFromListName(objSelectedConfigureList.ListName)

60:     strURL = mCommonCodes.fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & strAlternateListItemURL & "/DispForm.aspx?id=" & strCaseID

70:     strAdditionalContent = "<br><br>" & "<a href='" & strURL & "'><b>KB #" & strCaseID & " - " & Me.Subject & "</b></a>"

80:     On Error GoTo err_Renamed
90:     strBody_Template = objTeamSettings.ReplyTemplates.GetValue("TemplateURL")

100:    If strBody_Template <> "" Then

110:        HTMLBody = strAdditionalContent

120:        strAdditionalContent = SubstituteVariables(strBody_Template, ouiOriginalEmail)
        End If

140:    On Error Resume Next
150:    ouiOutGoingEmail.Save()
160:    Err.Clear()

170:    On Error GoTo err_Renamed
180:    strOldBodyContent = ouiOutGoingEmail.HTMLBody
190:    ouiOutGoingEmail.HTMLBody = strAdditionalContent & "<br><br>" & strOldBodyContent
200:    Return ouiOutGoingEmail

' Reports the error; the caller gets Nothing even though the draft may already have been saved.
err_Renamed:
220:    Call subGlobalErrorHandler(Err, Erl, "cKB.InsertKBURLIntoEmail", "")

    End Function
    ''' <summary>
    ''' Joins year, month, day, hour and minute with tabs and no zero padding; month 3, day 5, hour
    ''' 9, minute 7 appear as 3, 5, 9 and 7, and seconds are dropped.
    ''' </summary>
    Public Function DateToString(ByVal dt As Date) As String
10:     On Error GoTo err_Renamed

20:     DateToString = Year(dt) & vbTab & Month(dt) & vbTab & DateAndTime.Day(dt) & vbTab & Hour(dt) & vbTab & Minute(dt)

        Exit Function
' Reports the error; the function then returns Nothing.
err_Renamed:
40:     Call subGlobalErrorHandler(Err, Erl, "cKB.DateToString", "")

    End Function
    ''' <summary>
    ''' Fills template placeholders with item fields and sender details from objMail. For a contact
    ''' (message class containing IPM.CONTACT), the name and address come from
    ''' GetFullNameFromRDOContact. Otherwise they come from Sender, preferring SMTPAddress and
    ''' falling back to Address when that errors or is empty, plus the mail's subject. Replacements
    ''' run in a fixed order with plain Replace. Text inserted by an earlier token, such as the body
    ''' for KB_BODY, is scanned by every later replacement.
    ''' </summary>
    Private Function SubstituteVariables(ByVal strBody As String, ByVal objMail As Object) As String
10:     On Error GoTo err_Renamed
        ' Display-form URL for the item; every space in it, site URL or list segment, becomes %20
        ' before it is used as both link target and link text.
        Dim strLinkToThisCase As String
        Dim strSenderName As String
        Dim strSenderEmailAddress As String
        ' Falls back to the item's own Subject when there is no mail or the mail's subject is
        ' empty.
        Dim strEmailSubject As String
        Dim senderObj As Object

        Dim strResult As String
        Dim strAlternateListItemURL As String

20:     strResult = strBody

30:     strLinkToThisCase = ""
40:     strSenderName = ""
50:     strSenderEmailAddress = ""
60:     strEmailSubject = ""

80:     If Not objMail Is Nothing Then
90:         Dim strMessageClass As String = ""
100:        strMessageClass = UCase(objMail.MessageClass)
110:        If InStr(strMessageClass, "IPM.CONTACT") > 0 Then
120:            strSenderName = GetFullNameFromRDOContact(objMail, strSenderEmailAddress)
            Else
140:            On Error Resume Next
150:            senderObj = objMail.Sender
160:            If Not senderObj Is Nothing Then
170:                On Error Resume Next
180:                strSenderEmailAddress = senderObj.SMTPAddress
190:                If Err.Number <> 0 Or strSenderEmailAddress = "" Then
200:                    strSenderEmailAddress = senderObj.Address
210:                    Err.Clear()
                    End If

230:                strSenderName = senderObj.Name
                End If

250:            strEmailSubject = objMail.Subject
            End If


        End If

280:    If strEmailSubject = "" Then strEmailSubject = Subject

290:    strAlternateListItemURL = Trim(ReadSettingFromRegistry("", objSelectedConfigureList.ListSiteURL & "/" & objSelectedConfigureList.ListName, ""))
300:    If strAlternateListItemURL = "" Then strAlternateListItemURL = FilterOutSymbolsFromListName(objSelectedConfigureList.ListName)

310:    strLinkToThisCase = objSelectedConfigureList.ListSiteURL & "/Lists/" & strAlternateListItemURL & "/DispForm.aspx?ID=" & ID
320:    strLinkToThisCase = Replace(strLinkToThisCase, " ", "%20")

330:    strResult = Replace(strResult, "KB_ID", ID)
340:    strResult = Replace(strResult, "KB_PROBLEM_CATEGORY", Me.ProblemCategory)
350:    strResult = Replace(strResult, "KB_PROBLEM_TYPE", Me.ProblemType)
360:    strResult = Replace(strResult, "KB_NOT_READY_FOR_USE", Me.NotReadyForUse)

370:    strResult = Replace(strResult, "KB_SUBJECT", Me.Subject)
380:    strResult = Replace(strResult, "KB_BODY", Me.HTMLBody)
390:    strResult = Replace(strResult, "KB_NOW", Now)
400:    strResult = Replace(strResult, "KB_SENDER_NAME", strSenderName)
410:    strResult = Replace(strResult, "KB_SENDER_EMAIL", strSenderEmailAddress)
420:    strResult = Replace(strResult, "KB_EMAIL_SUBJECT", strEmailSubject)
430:    strResult = Replace(strResult, "KB_URL", "<a href='" & strLinkToThisCase & "'>" & strLinkToThisCase & "</a>")
440:    strResult = Replace(strResult, "KB_NOT_READY_FOR_USE", Me.NotReadyForUse)
450:    strResult = Replace(strResult, "KB_CREATED", Me.strLocalCreatedOn)
460:    strResult = Replace(strResult, "KB_MODIFIED", Me.strLocalModified)
470:    strResult = Replace(strResult, "KB_AUTHOR", Me.strLocalAuthor)

480:    If objTeamSettings.objCustomFields.dicList.Count > 0 Then
            ' Each team-defined custom field that this item has a value for replaces its
            ' placeholder from GetCustomField_PlaceHolderName; placeholders for fields the item
            ' lacks stay in the text unchanged.
            Dim CustomField As PeldeNor.TeamIssueTrackerHelper.cCustomField

500:        For Each CustomField In objTeamSettings.objCustomFields.dicList.Values
510:            If Me.dicCustomFields.ContainsKey(CustomField.Name) Then
520:                strResult = Replace(strResult, GetCustomField_PlaceHolderName(CustomField.Name), Me.dicCustomFields(CustomField.Name).FieldValue)
                End If
            Next
        End If

560:    If objTeamSettings.objCustomLists.DicList.Count > 0 Then
            ' Custom lists use the same dicCustomFields lookup, keyed by the list's name instead
            ' of a field name.
            Dim CustomList As cSingleList

580:        For Each CustomList In objTeamSettings.objCustomLists.DicList.Values
590:            If Me.dicCustomFields.ContainsKey(CustomList.ListName) Then
600:                strResult = Replace(strResult, GetCustomField_PlaceHolderName(CustomList.ListName), Me.dicCustomFields(CustomList.ListName).FieldValue)
                End If
            Next
        End If
640:    SubstituteVariables = strResult

650:    Exit Function

' Reports the error and returns Nothing, which callers then concatenate as empty text.
err_Renamed:
660:    Call subGlobalErrorHandler(Err, Erl, "cKB.SubstituteVariables", "")
    End Function
    ''' <summary>
    ''' Prints sheet 0 of the given spreadsheet control to a PDF at strOutputFile. It does this by
    ''' assigning a PrintInfo with PrintToPdf turned on. The write mode and target are cast from the
    ''' value 0 of their enums. The PrintInfo must be attached to the sheet before PrintSheet,
    ''' because PrintSheet reads it from there.
    ''' </summary>
    Private Sub saveToPDF(ByRef fps As FpSpread, ByVal strOutputFile As String)
10:     On Error GoTo err_Renamed
        On Error Resume Next
20:     Dim oPrintInfo As New PrintInfo

        ''Turn on Save Option.
30:     oPrintInfo.PrintToPdf = True

40:     oPrintInfo.PdfWriteMode = CType(0, PdfWriteMode)

50:     oPrintInfo.PdfWriteTo = CType(0, PdfWriteTo)

        ''finally, give the filename
60:     oPrintInfo.PdfFileName = strOutputFile

        ''Next, add PrintInfo object to the sheet
70:     fps.Sheets(0).PrintInfo = oPrintInfo

80:     fps.PrintSheet(0)

90:     Exit Sub
' Reports the error through the shared handler with the label from Erl.
err_Renamed:
100:    Call subGlobalErrorHandler(Err, Erl, "cKB.saveToPDF", "")

    End Sub

End Class
