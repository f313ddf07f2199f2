''' <summary>
''' Merges one Outlook item's HTML body into another and copies attachments between items through
''' temp files, continuing past most errors.
''' </summary>
Public Module mGenericBodyAttachmentCopy
    ''' <summary>
    ''' Sets where the source HTML body goes in the destination body when images are carried over.
    ''' </summary>
    Public Enum typHTMLBodyCopy
        ''' <summary>
        ''' Source body first, then two line breaks, then the destination body.
        ''' </summary>
        copyBOF
        ''' <summary>
        ''' Destination body first, then two line breaks, then the source body.
        ''' </summary>
        copyEOF
        ''' <summary>
        ''' Every occurrence of the placeholder is replaced by the source body, but only when the
        ''' placeholder is not empty; with an empty placeholder the body is left as it was.
        ''' </summary>
        copyPlaceHolder
        ''' <summary>
        ''' The destination body is not rewritten, but the item is still saved with any attachments
        ''' that were added.
        ''' </summary>
        copyNone
        ' The add-in's names: a ticket's body copied into a new KB article, and a mail's body into a
        ' new ticket, both above the destination's (empty) body.
        GROUP_BODY_COPY_COPY1 = copyBOF
        eRemoveImages = copyBOF
    End Enum
    '
    Public Function CopyHTMLCIDImagesFromItemToItem(ByRef ouiSource As Object, ByRef ouiDestination As Object, Optional ByVal blnAttachAll As Boolean = True, Optional intHTMLBodyCopy As typHTMLBodyCopy = typHTMLBodyCopy.copyBOF, Optional strReplacePlaceHolder As String = "", Optional ByVal blnExplicitSave As Boolean = False, Optional ByVal strSubPartBody As String = "", Optional ByRef strNewAttachmentsAdded As String = "", Optional ByRef blnHasAttachments As Boolean = True) As String
        '''''''inputs
        'ouiSource as from item
        'ouiDestination - to item
        'blnAttachall - true if you want to attach all attachments
        'intHTMLBodyCopy - enum type where the from body will be places relative to the to bodhy
        'strReplacePlaceHolder - the placeholder that will be replaced with the from body

        'OUTPUTS
        'blnHasAttachments - true if there any attachments in the to item ; false if non of the attachments is added to the to item
10:     Dim ouiSourceSafe As Object = Nothing
20:     Dim ouiDestinationSafe As Object = Nothing
30:     Dim oInlineAttachmentSafe As Object = Nothing
40:     Dim oAttachmentSafe As Object = Nothing
50:     Dim strOutlookFileName As String = ""
60:     Dim strNewEntryID As String = ""
70:     Dim strTempPath As String = ""
80:     Dim strNewFilePath As String = ""
90:     Dim strNewEntryIDtemp As String = ""
100:    Dim strRandFolder As String = ""
110:    Dim strTempFileName As String = ""
120:    Dim strSourceBody As String = ""
130:    Dim strDestinationBody As String = ""
140:    Dim blnAttachFile As Boolean = False
150:    Dim lngAttachmentIndex As Long = 0
        ' Set from the destination EntryID only at the end; the early exits above return Nothing,
        ' not this value.
        Dim strAttachmentID As String = ""

160:    On Error Resume Next
170:    blnHasAttachments = False

190:    If ouiDestination Is Nothing Then Exit Function

        'assign safe object for the from item
200:    ouiSourceSafe = mRedemption.GetSafeObject(ouiSource)
210:    If ouiSourceSafe Is Nothing Then Exit Function

        'assign safe object for the to item
220:    ouiDestinationSafe = mRedemption.GetSafeObject(ouiDestination)
230:    If ouiDestinationSafe Is Nothing Then Exit Function

240:    strSourceBody = mRedemption.GetSafeBody(ouiSourceSafe)
250:    strDestinationBody = mRedemption.GetSafeBody(ouiDestinationSafe)

        'carry over the inline images
260:    strTempPath = fncClearEndSlash(fncGetTempPath)
270:    strRandFolder = GenerateRandomString(7)
280:    strNewEntryIDtemp = strRandFolder & "\"
290:    strNewFilePath = fncClearEndSlash(strTempPath & "\" & strNewEntryIDtemp)

300:    If ouiSourceSafe.Attachments.Count > 0 Then
            'the from item has attachements
            'check the existance of the temp folder
310:        On Error Resume Next
320:        If My.Computer.FileSystem.DirectoryExists(strNewFilePath) Then My.Computer.FileSystem.DeleteDirectory(strNewFilePath, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
330:        Err.Clear()
340:        If Not My.Computer.FileSystem.DirectoryExists(strNewFilePath) Then
                'create the temp folder if does not exist
350:            On Error Resume Next
360:            My.Computer.FileSystem.CreateDirectory(strNewFilePath)
370:            If Err.Number <> 0 Then
380:                Err.Clear()
390:                strNewEntryIDtemp = ""
400:                strNewFilePath = strTempPath
410:            End If
420:        End If

            'carry over inline images onto the body
440:        On Error Resume Next
450:        For Each oInlineAttachmentSafe In ouiSourceSafe.Attachments
                'loop through item attachments
460:            strOutlookFileName = ""
470:            If LCase(oInlineAttachmentSafe.filename) <> "picture (device independent bitmap)" Then
                    'get file name
480:                strOutlookFileName = Trim(oInlineAttachmentSafe.Fields(&H3712001E))

                    'get temp save path
490:                strNewEntryID = fncClearEndSlash(strNewFilePath) & "\" & fncAttachmentFileName(oInlineAttachmentSafe.filename)

                    'save the file
500:                oInlineAttachmentSafe.SaveAsFile(strNewEntryID)

                    'check if the file should be added
510:                blnAttachFile = blnAttachAll
520:                If strOutlookFileName <> "" And IsImageFile(oInlineAttachmentSafe.filename) Then
                        'it can be an inline photo
530:                    If My.Computer.FileSystem.FileExists(strNewEntryID) Then
                            'the file has been saved
                            'now check if there is a relevant cid found in the original mail
540:                        blnAttachFile = True
550:                    End If

560:                    If strSubPartBody <> "" Then
570:                        If InStr(LCase(strSubPartBody), "cid:" & LCase(strOutlookFileName)) = 0 Then
                                'there is no relevance in the subpart
580:                            blnAttachFile = False
590:                        End If
600:                    End If
610:                End If

620:                If blnAttachFile Then
                        'there is cid file
630:                    If strOutlookFileName = "" Then
                            'the attachment is not a CID
                            'check if the attachement already exists
640:                        lngAttachmentIndex = getAttachmentIndexFromItems(ouiDestinationSafe, oInlineAttachmentSafe)
650:                        If lngAttachmentIndex > 0 Then
                                'remove the item
660:                            On Error Resume Next
670:                            ouiDestinationSafe.Attachments.Remove(lngAttachmentIndex)
680:                            Err.Clear()
690:                        End If
700:                    End If

                        'attach the attachment
710:                    On Error Resume Next
720:                    oAttachmentSafe = ouiDestinationSafe.Attachments.Add(strNewEntryID)
730:                    Err.Clear()
740:                    On Error Resume Next
750:                    If Not oAttachmentSafe Is Nothing Then
770:                        If strOutlookFileName <> "" Then
                                'set its cid
760:                            blnHasAttachments = True
780:                            On Error Resume Next
790:                            oAttachmentSafe.Fields(&H370E001E) = "image/jpeg"
800:                            oAttachmentSafe.Fields(&H3712001E) = strOutlookFileName
810:                        Else
                                'non inline attachment
                                'no need to set cid
820:                            If strNewAttachmentsAdded = "" Then
830:                                strNewAttachmentsAdded = oInlineAttachmentSafe.filename
840:                            Else
850:                                strNewAttachmentsAdded = strNewAttachmentsAdded & ", " & oInlineAttachmentSafe.filename
860:                            End If
870:                        End If
                            ' The variable must be Nothing before the next Add, because a failed
                            ' Add under Resume Next leaves the old reference in place and the
                            ' previous attachment would be handled again.
                            ReleaseCOM(oAttachmentSafe)
880:                        oAttachmentSafe = Nothing
890:                    End If
900:                End If
910:            End If

920:            On Error Resume Next
930:        Next

940:        On Error Resume Next
950:        If My.Computer.FileSystem.DirectoryExists(fncClearEndSlash(strNewFilePath)) Then My.Computer.FileSystem.DeleteDirectory(fncClearEndSlash(strNewFilePath), Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
960:        Err.Clear()
970:    End If

980:    If intHTMLBodyCopy = typHTMLBodyCopy.copyBOF Then
990:        ouiDestinationSafe.HTMLBody = FilterSecurityRiskHTMLTag(strSourceBody & "<br><br>" & strDestinationBody)
1000:   ElseIf intHTMLBodyCopy = typHTMLBodyCopy.copyEOF Then
1010:       ouiDestinationSafe.HTMLBody = FilterSecurityRiskHTMLTag(strDestinationBody & "<br><br>" & strSourceBody)
1020:   ElseIf intHTMLBodyCopy = typHTMLBodyCopy.copyPlaceHolder Then
1030:       If strReplacePlaceHolder <> "" Then
                'copy the from body instead of the placeholder
1040:           If Not ouiDestination Is Nothing Then
1050:               ouiDestinationSafe.HTMLBody = FilterSecurityRiskHTMLTag(Replace(strDestinationBody, strReplacePlaceHolder, strSourceBody))
1060:           End If
1070:       End If
1080:   End If

1090:   On Error Resume Next
1100:   ouiDestinationSafe.Save()
1110:   Err.Clear()

1120:   If Not ouiDestinationSafe Is Nothing Then
1130:       strAttachmentID = ouiDestinationSafe.EntryID
1140:       On Error Resume Next
1150:       If blnExplicitSave Then
1160:           strAttachmentID = ouiDestinationSafe.EntryID
1170:           ouiDestinationSafe.Close(Microsoft.Office.Interop.Outlook.OlInspectorClose.olSave)
1180:       End If
1190:   End If
1200:   Err.Clear()
1210:   On Error Resume Next
1220:   ouiDestinationSafe.item = Nothing
        ' After For Each, the loop variable still refers to the last source attachment, so it is
        ' released here.
        mRedemption.ReleaseCOMObject(oInlineAttachmentSafe)
1230:   oInlineAttachmentSafe = Nothing
        mRedemption.ReleaseCOMObject(oAttachmentSafe)
1240:   oAttachmentSafe = Nothing
        mRedemption.ReleaseCOMObject(ouiDestinationSafe)
1250:   ouiDestinationSafe = Nothing
        mRedemption.ReleaseCOMObject(ouiSourceSafe)
1260:   ouiSourceSafe = Nothing
        ' EntryID is read after Save because an Outlook item that was never saved has no EntryID
        ' yet.
        Return strAttachmentID
1270:   Exit Function
ErrorHandler:
1280:   subGlobalErrorHandler(Err, Erl, "MSOffice.CopyHTMLCIDImagesFromItemToItem", "")
    End Function

    ''' <summary>
    ''' Returns the 1-based position, as in the Outlook Attachments collection, of the first
    ''' destination attachment with the same file name, or 0 when there is none or the item has no
    ''' attachments. Only file names are compared, not content.
    ''' </summary>
    Public Function getAttachmentIndexFromItems(SafeDestinationItem As Object, objExistingAttachment As Object) As Long
        'this function finds the index of attachemnt in destination item that has the objExistingAttachment
        'if the attachement does not exist it returns 0
10:     Dim oAttachment As Object = Nothing
20:     Dim i As Long

30:     On Error GoTo ErrorHandler
40:     getAttachmentIndexFromItems = 0
50:     If SafeDestinationItem.Attachments.Count = 0 Then Exit Function

60:     On Error Resume Next
70:     For Each oAttachment In SafeDestinationItem.Attachments
80:         i = i + 1
            'the item has attachments
90:         If objExistingAttachment.filename = oAttachment.filename Then
                'the file has already been attached
100:            getAttachmentIndexFromItems = i
110:            Exit For
120:        End If
130:    Next
140:    Err.Clear()
150:    Exit Function
ErrorHandler:
160:    subGlobalErrorHandler(Err, Erl, "MSOffice.getAttachmentIndexFromItems", "")
    End Function

    ''' <summary>
    ''' Tries the new ID in the given store, then the original ID in that store, then each ID again
    ''' without a store. Returns the item found, or Nothing, and shows it only when one was found
    ''' and blnDisplay is set.
    ''' </summary>
    Function SubDisplayItemFromEntryStoreIDs(ByVal strNewEntryID As String, ByVal strOriginalEntryID As String, ByVal strStoreID As String, Optional ByVal blnDisplay As Boolean = True)
10:     Dim itmdis As Object

        'get the item from the entry ID
20:     On Error Resume Next
30:     itmdis = ounCurrNameSpace.GetItemFromID(strNewEntryID, strStoreID)
40:     Err.Clear()
50:     If itmdis Is Nothing Then
60:         On Error Resume Next
70:         itmdis = ounCurrNameSpace.GetItemFromID(strOriginalEntryID, strStoreID)
80:         Err.Clear()
90:         If itmdis Is Nothing Then
100:            On Error Resume Next
110:            itmdis = ounCurrNameSpace.GetItemFromID(strNewEntryID, Reflection.Missing.Value)
120:            Err.Clear()
130:            If itmdis Is Nothing Then
140:                On Error Resume Next
150:                itmdis = ounCurrNameSpace.GetItemFromID(strOriginalEntryID, Reflection.Missing.Value)
160:                Err.Clear()
170:            End If
180:        End If
190:    End If

        'display item
200:    If blnDisplay Then
210:        If Not itmdis Is Nothing Then
220:            itmdis.Display()
230:        End If
240:    End If
        'either display or return the item as an object
250:    SubDisplayItemFromEntryStoreIDs = itmdis
270:    Exit Function
ErrorHandler:
280:    subGlobalErrorHandler(Err, Erl, "KB.DisplayItem", "")
    End Function

    ''' <summary>
    ''' Copies only by-value attachments, so links and embedded items are skipped. Image files are
    ''' also skipped when blnNoEmbeddedImage is set. An error while adding jumps to the handler,
    ''' which ends the copy for all later attachments.
    ''' </summary>
    Public Sub subCopyAttachements(ByRef ouiSource As Object, ByRef ouiTarget As Object, Optional blnNoEmbeddedImage As Boolean = False)
10:     Dim i As Object = Nothing
20:     Dim oSourceAttachments As Object = Nothing
30:     Dim oTargetAttachments As Object = Nothing
40:     Dim blnAddToInspector As Boolean = False
50:     Dim strFullTempPath As String = ""
60:     Dim strTempPath As String = ""
70:     Dim strNewFileName As String = ""
80:     Dim lngTemp As Integer = 0
90:     Dim blnImageAttachmentOnly As Boolean = False

100:    On Error Resume Next
110:    If ouiSource Is Nothing Or ouiTarget Is Nothing Then
120:        Exit Sub
130:    End If
140:    oSourceAttachments = ouiSource.Attachments
150:    oTargetAttachments = ouiTarget.Attachments

160:    If Err.Number Then
170:        Err.Clear()
180:        Exit Sub
190:    End If
200:    On Error GoTo ErrorHandler
        'loop through item attachments
210:    strTempPath = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp)
220:    For Each i In oSourceAttachments
230:        If i.Type = Microsoft.Office.Interop.Outlook.OlAttachmentType.olByValue Then
240:            strFullTempPath = strTempPath & "\" & fncAttachmentFileName(i.FileName)
250:            On Error Resume Next
260:            blnImageAttachmentOnly = False
270:            If blnNoEmbeddedImage And IsValidImage(i.FileName) Then blnImageAttachmentOnly = True
280:            If Not blnImageAttachmentOnly Then
290:                i.SaveAsFile(strFullTempPath)
300:                Do While Err.Number <> 0
310:                    lngTemp = lngTemp + 1
320:                    strFullTempPath = strTempPath & "\" & CStr(lngTemp) & fncAttachmentFileName(i.FileName)
                        ' This clear must come before the retry, since the loop tests Err.Number;
                        ' without it the loop keeps going until the 200 cap. lngTemp is not reset
                        ' between attachments, so a second clash gives "1a.pdf" and a later one
                        ' "2b.pdf".
                        Err.Clear()
330:                    i.SaveAsFile(strFullTempPath)
                        'in case it gets stuck for a fringle reason
340:                    If lngTemp > 200 Then
350:                        Exit Do
360:                    End If
370:                Loop
380:                On Error GoTo ErrorHandler
390:                If My.Computer.FileSystem.FileExists(strFullTempPath) Then
400:                    oTargetAttachments.Add(strFullTempPath, Microsoft.Office.Interop.Outlook.OlAttachmentType.olByValue, , i.DisplayName)
410:                    My.Computer.FileSystem.DeleteFile(strFullTempPath)
420:                End If
430:            End If
440:        End If
450:    Next i
        ' The loop variable still holds the last attachment after the loop.
        ReleaseCOMObject(i)
460:    i = Nothing
        ReleaseCOMObject(oSourceAttachments)
470:    oSourceAttachments = Nothing
        ReleaseCOMObject(oTargetAttachments)
480:    oTargetAttachments = Nothing
490:    Exit Sub
ErrorHandler:
500:    subGlobalErrorHandler(Err, Erl, "CaseHelper.CarryOverAttachments", "")
    End Sub

    ''' <summary>
    ''' Keeps a stored attachment name from steering the temp path into another folder.
    ''' </summary>
    Private Function fncAttachmentFileName(ByVal strName As String) As String
        'returns the name part only, without any folder or drive part
        If strName Is Nothing Then Return ""
        ' Takes the last of "\", "/" or ":", so "C:\x\a.png" gives "a.png" and "d:b.txt" gives
        ' "b.txt"; with none of them intPos is -1.
        Dim intPos As Integer = Math.Max(Math.Max(strName.LastIndexOf("\"c), strName.LastIndexOf("/"c)), strName.LastIndexOf(":"c))
        ' For intPos -1, Substring(0) keeps the whole name; a name ending in a separator gives "".
        strName = strName.Substring(intPos + 1)
        ' "." and ".." would point at the temp folder or its parent once joined, so they come back
        ' empty.
        If strName = "." Or strName = ".." Then Return ""
        Return strName
    End Function

    ''' <summary>
    ''' Save type 5 is olHTML, which writes the item as an .htm file whose text is returned. When no
    ''' file appears, the item's HTMLBody is used instead, and after an error the result is Nothing.
    ''' </summary>
    Public Function GetHTMLBodyFromItemSaveAsHTMLFile(sItem As Object) As String
10:     Dim strBody As String = ""
20:     Dim strBodyTemplate As String = ""
30:     Dim strFileName As String = ""
40:     Dim strHTMLfilePath As String = ""
50:     Dim strTempPath As String = ""
60:     Dim strFullEmbeddedPath As String = ""
70:     Dim strTempLine As String = ""
80:     Dim strRandFolder As String = ""
90:     Dim strHTMLTempFile As String = ""
100:    Dim blnEmbeddedFile As Boolean = False
110:    Dim strEmbeddedFileName As String = ""
120:    Dim blnHTMLFile As Boolean = False
130:    On Error GoTo ErrorHandler

        'add the text in the file to that of the item because of the embedded images
        'HTML file that collects the HTML content
140:    strTempPath = fncClearEndSlash(fncGetTempPath)
150:    strRandFolder = GenerateRandomString(7)
160:    strFileName = strTempPath & "\" & strRandFolder & ".htm"
170:    sItem.SaveAs(strFileName, 5)
180:    If My.Computer.FileSystem.FileExists(strFileName) Then
190:        strBody = My.Computer.FileSystem.ReadAllText(strFileName)
200:    Else
210:        strBody = sItem.HTMLBody
220:    End If

230:    GetHTMLBodyFromItemSaveAsHTMLFile = strBody
240:    Exit Function
ErrorHandler:
250:    subGlobalErrorHandler(Err, Erl, "GenericBodyAttachmentCopy.GetHTMLBodyFromItemSaveAsHTMLFile", "")
    End Function

    ''' <summary>
    ''' Removes one object element. It starts at the first "&lt;OBJECT", or "&lt;object" only if no
    ''' upper-case form exists, and runs to the end of the first closing tag. Mixed-case tags are
    ''' not matched. Replace then drops every copy of that exact span. For "a&lt;object
    ''' x&gt;&lt;/object&gt;b", i=2, j=12 becomes 21, and the 19 characters removed leave "ab".
    ''' </summary>
    Public Function FilterSecurityRiskHTMLTag(strBody As String) As String
        'This function filters the offending script TAGS
        'when copying intothe html body
        'primariliy the objec tags
10:     Dim i As Long
20:     Dim j As Long
30:     Dim strTempBody As String
40:     Dim strTempLine As String

50:     On Error GoTo ErrorHandler
        'find < OBJECT
60:     i = InStr(strBody, "<OBJECT")
70:     If i = 0 Then i = InStr(strBody, "<object")
80:     If i > 0 Then
            'found <object
            'find the clsing tag
90:         j = InStr(strBody, "</OBJECT>")
100:        If j = 0 Then j = InStr(strBody, "</object>")
110:        If j > 0 Then
120:            j = j + Len("</OBJECT>")
130:            strTempLine = Mid(strBody, i, j - i)
140:            strTempBody = Replace(strBody, strTempLine, "")
150:            FilterSecurityRiskHTMLTag = strTempBody
160:            Exit Function
170:        End If
180:    End If
190:    FilterSecurityRiskHTMLTag = strBody
200:    Exit Function
ErrorHandler:
210:    subGlobalErrorHandler(Err, Erl, "Helper.FilterHTMLTag", "")
    End Function

End Module
