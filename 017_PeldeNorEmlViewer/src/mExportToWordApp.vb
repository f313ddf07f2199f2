' Exports an e-mail COM item to HTML, PDF or Word (.docx) files. SaveEmailToHtmlFile writes the
' item as HTML into a temp subfolder, and ReplaceinlineImage saves each inline image beside it and
' points the img references at those files. GetAllImagesUrlsFromHTML and StringCountOccurrences
' supply the src list that ReplaceinlineImage uses. ConvertHtmlFileToPdf and ConvertHtmlFileToDocx
' then load that HTML into a GemBox.Document model through LoadBody, which shrinks oversized
' pictures to the page, and save it by extension. The PDF path also saves the non-inline
' attachments to a temp folder and embeds them into the PDF when at least one was written.
Imports System.IO

Public Module mExportToWordApp
    ''' <summary>
    ''' Compared with the lowercased MimeTag of an attachment whose name has no extension; a match
    ''' is saved with ".eml" appended, so "MESSAGE/RFC822" matches as well.
    ''' </summary>
    Public Const RFC822 As String = "message/rfc822"

    ''' <summary>
    ''' Saves the item under a random 7-character name with ".html" in the temp subfolder. It then
    ''' rewrites that same file, overwriting it, with the body returned by ReplaceinlineImage. The
    ''' image files are saved into the same folder, so the rewritten src paths point beside the
    ''' HTML. Returns the HTML path, or Nothing if any step raises an error.
    ''' </summary>
    Public Function SaveEmailToHtmlFile(objRdoMail As Object) As String
10:     On Error GoTo L0


20:     Dim strHtmlFilePath As String = ""
30:     Dim strRandomFileName As String = ""
40:     Dim strTargetFolder As String = ""
50:     strTargetFolder = fncClearEndSlash(GetWindowsTempSubFolder())

60:     strRandomFileName = GenerateRandomString(7)
70:     strHtmlFilePath = strTargetFolder & "\" & strRandomFileName & ".html"
80:     objRdoMail.SaveAs(strHtmlFilePath, 5) 'olMHTML = 10 ,  5=ole HTML format
90:     Dim strHtmlBody As String = ""
100:    strHtmlBody = ReplaceinlineImage(strHtmlFilePath, objRdoMail, strTargetFolder)
110:    My.Computer.FileSystem.WriteAllText(strHtmlFilePath, strHtmlBody, False)
120:    Return strHtmlFilePath
' Any error from the steps above lands here; the Return is skipped, so the caller receives Nothing
' after the handler runs.
L0:
140:    subGlobalErrorHandler(Err().Description, Err().Number, Erl, "MSOffice.SaveEmailToMhtmlFile")
    End Function

    ''' <summary>
    ''' Builds the HTML with inline images resolved to local files. Only attachments with a content
    ''' ID are saved; each is written to strAttachmentsFolderPath under its cleaned file name. For
    ''' example, content ID "img1@x" saved as folder\image001.png turns "cid:img1@x" into that path,
    ''' and src="image001.png" is also rewritten. For a Skype/Teams message class, an extensionless
    ''' image gets ".png" appended, and the img URL at the same index as the attachment is replaced
    ''' too. That index (lCidx) counts every attachment, including those without a content ID.
    ''' </summary>
    Public Function ReplaceinlineImage(strHtmlFile As String, ouiItem As Object, strAttachmentsFolderPath As String) As String
10:     Dim rdoAttach As Object = Nothing
20:     Dim strFullHtmlBody As String = ""
30:     Dim strImageFormID As String = ""
40:     Dim strAttachmentSavedFilePath As String = ""
50:     Dim strExtensionName As String = ""
60:     Dim blnIsImage As Boolean = False
70:     Dim strDummyHtmlFile As String = ""
80:     Dim blnIsEmbedded As Boolean = False
90:     Dim strFileExtension As String = ".png"
100:    Dim blnIsSkypeEmail As Boolean = False
110:    Dim lCidx As Integer = 0 'count of attachment
120:    On Error GoTo L1
130:    Dim rdoAttachments As Object = Nothing
140:    strFullHtmlBody = My.Computer.FileSystem.ReadAllText(strHtmlFile)


150:    rdoAttachments = ouiItem.Attachments
160:    Dim strImageHtmlPath As String = ""
170:    Dim aryHtmlImageUrls As List(Of String)
180:    aryHtmlImageUrls = GetAllImagesUrlsFromHTML(strFullHtmlBody)
190:    strExtensionName = ouiItem.MessageClass
200:    If strExtensionName = "IPM.SkypeTeams.Message" Then
210:        blnIsSkypeEmail = True
220:    End If
230:    If rdoAttachments.Count > 0 Then
240:        Dim strImageOriginaFileName As String
250:        Dim strNewHyperlinkPath As String = ""
260:        On Error Resume Next
270:        For Each rdoAttach In rdoAttachments
280:            strImageOriginaFileName = ""
290:            strImageFormID = ""
300:            blnIsImage = False
310:            strImageOriginaFileName = GetValidFileName(rdoAttach.filename)
                'PR_ATTACH_CONTENT_ID
320:            strImageFormID = Trim(rdoAttach.Fields(&H3712001E))
                'set bln to true for images
330:            If strImageFormID <> "" Then
340:                blnIsImage = True
350:            End If
360:            If strImageFormID = "" Then
                ElseIf strImageFormID <> "" Then
370:                On Error Resume Next
380:                If GetExtensionNameFromFileName(strImageOriginaFileName) = "" And blnIsSkypeEmail And blnIsImage Then
390:                    strAttachmentSavedFilePath = fncClearEndSlash(strAttachmentsFolderPath) & "\" & strImageOriginaFileName & strFileExtension
400:                Else
410:                    strAttachmentSavedFilePath = fncClearEndSlash(strAttachmentsFolderPath) & "\" & strImageOriginaFileName
420:                End If
430:                rdoAttach.SaveAsFile(strAttachmentSavedFilePath)
440:                Err.Clear()

450:                If blnIsImage = True Then
460:                    strNewHyperlinkPath = strAttachmentSavedFilePath
470:                    strFullHtmlBody = Replace(strFullHtmlBody, "cid:" & strImageFormID, strNewHyperlinkPath)
                        'Ajust the src url from <img src="image001.png" width=624 height=839>
480:                    strFullHtmlBody = Replace(strFullHtmlBody, "src=" & Chr(34) & strImageOriginaFileName & Chr(34), "src=" & Chr(34) & strNewHyperlinkPath & Chr(34))

490:                    If GetExtensionNameFromFileName(strImageOriginaFileName) = "" And blnIsSkypeEmail Then
                            'For skype it is an img with no extension
500:                        strImageHtmlPath = aryHtmlImageUrls(lCidx)
510:                        If strImageHtmlPath <> "" Then
520:                            strFullHtmlBody = Replace(strFullHtmlBody, strImageHtmlPath, strAttachmentSavedFilePath)
530:                        End If
540:                    End If
550:                End If
560:            End If

570:            ReleaseCOM(rdoAttach, True)
580:            rdoAttach = Nothing
590:            lCidx = lCidx + 1

600:        Next 'rdo attachment

610:    End If
620:    ReleaseCOMObject(rdoAttachments)
630:    rdoAttachments = Nothing
640:    Return strFullHtmlBody
650:    Exit Function
' Only errors raised before the loop's On Error Resume Next come here; inside and after the loop,
' errors are skipped and the partly rewritten body is still returned.
L1:
660:    subGlobalErrorHandler(Err().Description, Err().Number, Erl(), "DocumentProcess.ReplaceinlineImage")
    End Function

    ''' <summary>
    ''' Returns the PDF path produced by ConvertHtmlToPdf, which may differ from OutputPdfFile
    ''' because ".pdf" can be appended and the name truncated or made unique. Attachments are
    ''' embedded only when SaveAttachmentsToFolder reports at least one file present on disk.
    ''' </summary>
    Public Function ConvertHtmlFileToPdf(HtmlFile As String, OutputPdfFile As String, objRdoEmail As Object) As String
10:     On Error GoTo L0

20:     Dim strSavedFilePath As String = ""
30:     Dim lngNumberOfRdoAttachmentsSaved As Integer = 0
40:     Dim strHoldingFolder As String = ""
50:     strSavedFilePath = ConvertHtmlToPdf(HtmlFile, OutputPdfFile)

        'dont bother opening the folder if no attachments
60:     strHoldingFolder = GetWindowsTempSubFolder()
70:     lngNumberOfRdoAttachmentsSaved = SaveAttachmentsToFolder(objRdoEmail, strHoldingFolder)
80:     If lngNumberOfRdoAttachmentsSaved > 0 Then
90:         EmbedAttachmentsFromFolderToPdf(strHoldingFolder, strSavedFilePath)
100:    End If

110:    ConvertHtmlFileToPdf = strSavedFilePath
120:    Exit Function
L0:
130:    subGlobalErrorHandler(Err().Description, Err().Number, Erl(), "mBox.ConvertHtmlFileToPdf")
    End Function

    ''' <summary>
    ''' Same conversion as the PDF path, but no attachments are saved or embedded, so the .docx
    ''' carries only the body and its pictures.
    ''' </summary>
    Public Function ConvertHtmlFileToDocx(HtmlFile As String, OutputFile As String, objRdoEmail As Object) As String
10:     On Error GoTo L0


20:     Dim strSavedFilePath As String = ""
30:     Dim lngNumberOfRdoAttachmentsSaved As Integer = 0
40:     Dim strHoldingFolder As String = ""
50:     strSavedFilePath = ConvertHtmlToDocx(HtmlFile, OutputFile)

110:    ConvertHtmlFileToDocx = strSavedFilePath
120:    Exit Function
L0:
130:    subGlobalErrorHandler(Err().Description, Err().Number, Erl(), "mBox.ConvertHtmlFileToDocx")
    End Function

    ''' <summary>
    ''' Returns how many attachment files exist on disk after saving. Inline images (a content ID
    ''' plus an image file name) and attachments with an empty file name are skipped. Each saved
    ''' path is built from a valid Windows name, truncated, then passed through
    ''' GetFileNamePathWithoutOverwriting. For example, an attachment named "Minutes" with MimeTag
    ''' "message/rfc822" becomes OutputFolder\Minutes.eml.
    ''' </summary>
    Private Function SaveAttachmentsToFolder(objRdoEmail As Object, OutputFolder As String) As Integer
10:     On Error GoTo L1

20:     Dim strOutputFile As String = ""
30:     Dim lngNumberOfRdoAttachmentsSaved As Integer = 0
40:     Dim blnTryRdoAttachments As Boolean = False
        Dim strAttachmentMimeContentType As String = ""
50:     If Not objRdoEmail Is Nothing Then
60:         Dim rdoAttachments As Object = Nothing
70:         rdoAttachments = objRdoEmail.Attachments

80:         If Not rdoAttachments Is Nothing Then
90:             If rdoAttachments.Count > 0 Then
                    'Saving each one but it may not save the embedded items!


100:                For Each rdoAttach In rdoAttachments
                        ' Reset per attachment so a MIME tag read for an earlier attachment cannot
                        ' decide the ".eml" suffix of a later one.
                        strAttachmentMimeContentType = ""

                        'check if attachment is embedded in the body using contentID (PR_ATTACH_CONTENT_ID), if so skip it:
110:                    If rdoAttach.Fields(&H3712001E) <> "" And IsImageFile(rdoAttach.FileName) Then

120:                    Else


130:                        If rdoAttach.FileName <> "" Then
140:                            strOutputFile = fncClearEndSlash(OutputFolder) & "\" & GetValidWindowsFileName(rdoAttach.FileName)
150:                            strOutputFile = GetTruncatedFullFilePath(strOutputFile)

160:                            If Trim(GetExtensionNameWithoutDotFromFileName(rdoAttach.FileName)) = "" Then
                                    'The worst case of attachments not being saved is an MS email attachment with no file name.
                                    'In that case here it will try to get a filename and append it to the filepath.
                                    'The filename at max can be 259 characters or 255 characters before the extension.
440:                                On Error Resume Next

450:                                strAttachmentMimeContentType = LCase(rdoAttach.MimeTag)
                                    ' Only e-mail attachments gain an extension here; any other
                                    ' extensionless attachment is saved under its bare name.
                                    If strAttachmentMimeContentType = RFC822 Then 'is email
170:                                    strOutputFile = strOutputFile & ".eml"

                                    End If
180:                            End If
190:                            strOutputFile = GetFileNamePathWithoutOverwriting(strOutputFile)
200:                            On Error Resume Next
210:                            rdoAttach.SaveAsFile(strOutputFile)
                                ' SaveAsFile errors are skipped by Resume Next, so the count rests
                                ' on whether the file now exists rather than on the call
                                ' succeeding.
                                If File.Exists(strOutputFile) Then lngNumberOfRdoAttachmentsSaved = lngNumberOfRdoAttachmentsSaved + 1

220:                        End If
230:                    End If
240:                    ReleaseCOM(rdoAttach, True)
250:                    rdoAttach = Nothing
260:                Next
270:            End If
280:        End If
290:        ReleaseCOM(rdoAttachments, True)
300:        rdoAttachments = Nothing

310:    End If
        ' Clears any error left by the skipped save or MIME calls so it does not stay visible in
        ' Err to the caller.
        Err.Clear()
320:    Return lngNumberOfRdoAttachmentsSaved
330:    Exit Function
' Reached only for errors before the first Resume Next inside the loop; the message carries the
' last output path to show which attachment failed.
L1:
340:    subGlobalErrorHandler(Err().Description & vbCrLf & vbCrLf & "outputFile=" & strOutputFile & vbCrLf & vbCrLf & "blnTryRdoAttachments=" & blnTryRdoAttachments, Err().Number, Erl(), "mBox.SaveAttachmentsToFolder 2")
    End Function
    ''' <summary>
    ''' Appends ".docx" unless the name already ends with it in any case. "Report.DOCX" is kept,
    ''' while "Report" and "Report.pdf" become "Report.docx" and "Report.pdf.docx". GemBox picks the
    ''' output format from that extension. Save errors are ignored, so the computed path is returned
    ''' even if no file was written.
    ''' </summary>
    Public Function ConvertHtmlToDocx(HtmlFile As String, OutputPdfFile As String) As String
10:     On Error GoTo L1

20:     Dim strSavedFilePath As String = ""
30:     Dim strExpectedPdfFilePath As String = ""
40:     Dim strExpectedExtension As String = ""
50:     strExpectedExtension = ".docx"
60:     Dim lngExtensionLength As Integer = 0
70:     lngExtensionLength = Len(strExpectedExtension)
80:     If Not Right(LCase(OutputPdfFile), lngExtensionLength) = strExpectedExtension Then
90:         strExpectedPdfFilePath = OutputPdfFile & strExpectedExtension
100:    Else
110:        strExpectedPdfFilePath = OutputPdfFile
120:    End If
130:    strExpectedPdfFilePath = GetTruncatedFullFilePath(strExpectedPdfFilePath)
140:    strExpectedPdfFilePath = GetFileNamePathWithoutOverwriting(strExpectedPdfFilePath)
150:    Dim document As New GemBox.Document.DocumentModel()
160:    LoadBody(HtmlFile, document)
230:    On Error Resume Next
240:    document.Save(strExpectedPdfFilePath)
380:    document = Nothing

390:    Err.Clear()
400:    ConvertHtmlToDocx = strExpectedPdfFilePath
410:    Exit Function
L1:
420:    subGlobalErrorHandler(Err().Description & vbCrLf & "strSavedFilePath=" & strExpectedPdfFilePath, Err().Number, Erl(), "mBox.ConvertHtmlToDocx")
    End Function

    ''' <summary>
    ''' Identical to ConvertHtmlToDocx except for the ".pdf" extension, which makes GemBox write
    ''' PDF; the returned path likewise does not prove the file was saved.
    ''' </summary>
    Public Function ConvertHtmlToPdf(HtmlFile As String, OutputPdfFile As String) As String
10:     On Error GoTo L1

20:     Dim strSavedFilePath As String = ""
30:     Dim strExpectedPdfFilePath As String = ""
40:     Dim strExpectedExtension As String = ""
50:     strExpectedExtension = ".pdf"
60:     Dim lngExtensionLength As Integer = 0
70:     lngExtensionLength = Len(strExpectedExtension)
80:     If Not Right(LCase(OutputPdfFile), lngExtensionLength) = strExpectedExtension Then
90:         strExpectedPdfFilePath = OutputPdfFile & strExpectedExtension
100:    Else
110:        strExpectedPdfFilePath = OutputPdfFile
120:    End If
130:    strExpectedPdfFilePath = GetTruncatedFullFilePath(strExpectedPdfFilePath)
140:    strExpectedPdfFilePath = GetFileNamePathWithoutOverwriting(strExpectedPdfFilePath)
150:    Dim document As New GemBox.Document.DocumentModel()
160:    LoadBody(HtmlFile, document)
230:    On Error Resume Next
240:    document.Save(strExpectedPdfFilePath)
380:    document = Nothing

390:    Err.Clear()
400:    ConvertHtmlToPdf = strExpectedPdfFilePath
410:    Exit Function
L1:
420:    subGlobalErrorHandler(Err().Description & vbCrLf & "strSavedFilePath=" & strExpectedPdfFilePath, Err().Number, Erl(), "mBox.ConvertHtmlToPdf")
    End Function

    ''' <summary>
    ''' Reads the whole HTML file and inserts it as HTML at the end of the new, empty document, so
    ''' it becomes the full content. Picture scaling runs only afterwards, because sections and
    ''' pictures exist only once the HTML is loaded.
    ''' </summary>
    Private Sub LoadBody(HtmlFile As String, document As GemBox.Document.DocumentModel)
10:     On Error GoTo L0

20:     Dim strHtmlString As String = ""
        'use the HtmlFile as the processed preformatted full html
30:     strHtmlString = My.Computer.FileSystem.ReadAllText(HtmlFile)
40:     document.Content.End.LoadText(strHtmlString, GemBox.Document.LoadOptions.HtmlDefault)


50:     Dim sectionCollection As GemBox.Document.SectionCollection = Nothing
60:     sectionCollection = document.Sections
70:     Dim section As GemBox.Document.Section = Nothing
80:     For Each section In sectionCollection
90:         ScaleLargerPictureElementToFitMargin(section)
100:        ReleaseCOM(section, True)
110:        section = Nothing
120:    Next
130:    Exit Sub
' An error here ends loading or scaling early; the caller still saves whatever content the
' document already holds.
L0:
140:    subGlobalErrorHandler(Err().Description, Err().Number, Erl(), "mMain.LoadBodyHtml")
    End Sub
    ''' <summary>
    ''' Shrinks each picture in the section to fit inside the page margins, keeping its aspect
    ''' ratio; pictures that already fit are never enlarged. Example: page width 612 with 72 margins
    ''' each side leaves 468, and page height 792 leaves 648. A 936x300 picture gives scales 0.5 and
    ''' 2.16, so the smaller 0.5 applies and it becomes 468x150.
    ''' </summary>
    Private Sub ScaleLargerPictureElementToFitMargin(Section As GemBox.Document.Section)
10:     On Error GoTo L0

20:     Dim pic As GemBox.Document.Picture

30:     For Each pic In Section.GetChildElements(True, GemBox.Document.ElementType.Picture)
40:         Dim size As GemBox.Document.Size = pic.Layout.Size
50:         Dim pageSetup As GemBox.Document.PageSetup = Section.PageSetup
60:         Dim margin As GemBox.Document.PageMargins = pageSetup.PageMargins

70:         Dim widthScale As Double = (pageSetup.PageWidth - margin.Left - margin.Right) / size.Width
80:         Dim heightScale As Double = (pageSetup.PageHeight - margin.Top - margin.Bottom) / size.Height

90:         Dim scale As Double = Math.Min(widthScale, heightScale)

100:        If (scale < 1) Then
110:            pic.Layout.Size = New GemBox.Document.Size(size.Width * scale, size.Height * scale)

120:        End If
130:    Next
140:    Exit Sub
' One failing picture stops scaling for the rest of this section; other sections are still handled
' by LoadBody's loop.
L0:
150:    subGlobalErrorHandler(Err().Description, Err().Number, Erl(), "mPdfConversion.ScaleLargerPictureElementToFitMargin")
    End Sub

    ''' <summary>
    ''' Searches a lowercased copy, so the returned URLs are lowercase. It loops once per "&lt;img"
    ''' found, takes the next src=" (or src=' if none) after that tag, and returns the text between
    ''' the quotes. Each pass advances one character past the tag so the next search finds the
    ''' following "&lt;img". For example, &lt;IMG SRC="cid:A"&gt; yields "cid:a". With no "&lt;img"
    ''' the function returns Nothing.
    ''' </summary>
    Public Function GetAllImagesUrlsFromHTML(strBody As String) As List(Of String)

10:     Dim aryUrls As List(Of String) = New List(Of String)
        'Convert the strBody to lcase to use in InStr()
20:     Dim strSrcFoundPos As Integer 'Holds the position in the image Instr() where 'src' is found
30:     Dim strQuoteMarkToLookFor As String 'What Quote mark to end UP first, " or '
40:     Dim strInstrStartPos As Integer 'Starting point Instr is looking for "
50:     Dim strInstrEndPos As Integer 'End position Instr is looking for "
60:     Dim strUrl As String
70:     Dim strImageFile As String
80:     Dim strQuoteFullString As String
90:     Dim lngCountOfUrls As Long

100:    Dim strImageBody As String = LCase(strBody)


110:    Dim lngCurrentUrlLoopIndex As Long
120:    Dim lngInstrCurrentPos As Integer

130:    On Error GoTo L1
        ' get the count of img tags, if 0 exit, other wise get the next img tag
        lngCountOfUrls = StringCountOccurrences(strImageBody, "<img")


140:    lngInstrCurrentPos = 1 ' Start the search from the start of text
150:    On Error Resume Next 'On error when there are no img tags - shows err.number = 9

160:    If lngCountOfUrls > 0 Then

170:        For lngCurrentUrlLoopIndex = 1 To lngCountOfUrls

180:            lngInstrCurrentPos = InStr(lngInstrCurrentPos, strImageBody, "<img")

                'You have img tag, now does it have a src that we're interested in then is it "src= "" then inside grab up until next " quote, otherwise look for single "'" quote and collect the string between
190:            strSrcFoundPos = InStr(lngInstrCurrentPos, strImageBody, "src=" & Chr(34))
200:            strQuoteMarkToLookFor = Chr(34)

210:            If strSrcFoundPos = 0 Then
220:                strSrcFoundPos = InStr(lngInstrCurrentPos, strImageBody, "src='")
230:                strQuoteMarkToLookFor = "'"
240:            End If

250:            If strSrcFoundPos > 0 Then
260:                strInstrStartPos = InStr(strSrcFoundPos, strImageBody, strQuoteMarkToLookFor)

270:                If strInstrStartPos > 0 Then
280:                    strInstrEndPos = InStr(strInstrStartPos + 1, strImageBody, strQuoteMarkToLookFor)

290:                    If strInstrEndPos > 0 Then
300:                        strUrl = Mid(strImageBody, strInstrStartPos + 1, strInstrEndPos - strInstrStartPos - 1)
310:                        strQuoteFullString = Mid(strImageBody, lngInstrCurrentPos, strInstrEndPos - lngInstrCurrentPos)
320:                        If Not aryUrls Is Nothing Then
330:                            strImageFile = strUrl
340:                            aryUrls.Add(strImageFile)
350:                        End If
360:                    End If
370:                End If

380:            End If
390:            lngInstrCurrentPos = lngInstrCurrentPos + 1
400:        Next

410:        Return aryUrls
420:    End If
430:    Exit Function

' Only an error from the occurrence count can land here, since Resume Next is switched on right
' after it.
L1:
440:    subGlobalErrorHandler(Err().Description, Err().Number, Erl(), "FileModule.GetAllImagesUrlsFromHTML")
    End Function
    ''' <summary>
    ''' Counts non-overlapping matches, so "aaaa" with "aa" gives 2 (at positions 1 and 3). The
    ''' default Binary compare is case-sensitive, which is why GetAllImagesUrlsFromHTML lowercases
    ''' the text first.
    ''' </summary>
    Public Function StringCountOccurrences(ByVal strText As String, ByVal strFind As String, Optional lngCompare As CompareMethod = CompareMethod.Binary) As Integer


        Dim lngCount As Integer
        Dim lngStart As Integer
        ' Exiting here returns the Integer default of 0 for empty text or an empty search string.
        If Len(strText) = 0 Then Exit Function
        If Len(strFind) = 0 Then Exit Function

        lngStart = 1
        Do
            lngStart = InStr(lngStart, strText, strFind, lngCompare)
            If lngStart > 0 Then
                lngCount = lngCount + 1
                ' Jumping past the whole match prevents overlapping counts. Once the start passes
                ' the end of the text, InStr returns 0 and the loop ends.
                lngStart = lngStart + Len(strFind)
            End If
        Loop Until lngStart = 0

        StringCountOccurrences = lngCount
    End Function

End Module
