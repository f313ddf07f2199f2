' Converts Office documents, spreadsheets, presentations, images and zip archives to PDF, mostly
' through the GemBox libraries, and also exports PDFs to DOCX or text and splits TIFF pages into
' PNGs. The three GemBox converters share one pattern. They adjust the target path, load with
' extension-chosen options and retry with auto-detection, then apply page settings from
' objGlobalSettings and save with the shared conformance and DPI helpers. If the save fails with
' an out-of-memory error they fall back to Office automation. Success is judged by whether the
' target file exists afterwards. Zip archives are extracted and each supported file goes through
' FileToPDF. The results are merged here or handed back to the caller for a parent merge. Errors
' go to mErrorHandling.subGlobalErrorHandler.
Imports System.Drawing.Imaging
Imports System.IO.Compression

Partial Public Module mPdfConversion
    ''' <summary>
    ''' Writes each frame of a multi-page TIFF as its own PNG in a temp subfolder and returns the
    ''' paths in page order. The folder is passed back through TempFolder. Files are named from the
    ''' base name plus the zero-based frame index, so scan.tif with three frames gives scan0.png,
    ''' scan1.png and scan2.png. If an error reaches the handler, the function ends without a return
    ''' and yields Nothing.
    ''' </summary>
    Private Function GetAllPagesFromTiFF(ByVal file As String, Optional ByRef TempFolder As String = "") As List(Of String)
10:
        On Error GoTo ExtractTiffImages_Error
20:
        Dim FileList As New List(Of String)
        Dim objImage As Bitmap
30:
        objImage = Image.FromFile(file)
40:
        Dim pageCount = objImage.GetFrameCount(FrameDimension.Page)
50:
        Dim filepath As String = ""
60:
        Dim ImageFileName As String = mFileHandling.GetFileNameWithoutExtension(file)
70:
        Dim TempImageFolder As String = mFileHandling.GetWindowsTempEpoSubFolder()
80:
        For i = 0 To pageCount - 1
90:
            ' Selecting the frame changes which page the same Bitmap represents, so the Save below
            ' writes only that page.
            objImage.SelectActiveFrame(FrameDimension.Page, i)
100:
            filepath = mFileHandling.fncClearEndSlash(TempImageFolder) & "\" & ImageFileName & (i) & ".png"
390:
            filepath = mFileHandling.GetTruncatedFullFilePath(filepath)
110:
            objImage.Save(filepath, System.Drawing.Imaging.ImageFormat.Png)
120:
            FileList.Add(filepath)
130:
        Next
        ' From here failures no longer reach the handler, so a problem while disposing still lets
        ' the collected list be returned.
        On Error Resume Next
140:
        ' Image.FromFile keeps the TIFF file locked until the image is disposed.
        objImage.Dispose()
150:
        objImage = Nothing
160:
        TempFolder = TempImageFolder
170:
        Return FileList
180:
        Exit Function
ExtractTiffImages_Error:
190:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.GetAllPagesFromTiFF")
    End Function

    ''' <summary>
    ''' Maps the settings index to an image DPI for the GemBox save options: 0 gives 96, 1 gives
    ''' 150, 2 gives 220 and 3 gives 330. For example, intImageDPI = 2 returns 220. It returns 0
    ''' when the DPI option is off or the index is outside 0 to 3. It also returns 0 after an error,
    ''' since Nothing converts to 0 for Integer.
    ''' </summary>
    Public Function GemBoxPdfImageDpi() As Integer
10:
        On Error GoTo PDFImageDpi_Error
20:
        Dim intPDFImageDpi As Integer = 0
30:
        ' The integer flag is tested as a Boolean, so any non-zero value enables the DPI mapping.
        If objGlobalSettings.intEnableImageDpi Then
40:
            Select Case objGlobalSettings.intImageDPI
                Case 0
50:
                    intPDFImageDpi = 96
60:
                Case 1
70:
                    intPDFImageDpi = 150
80:
                Case 2
90:
                    intPDFImageDpi = 220
100:
                Case 3
110:
                    intPDFImageDpi = 330
120:
                Case Else
            End Select
        End If
ExitFunctions:
130:
        Return intPDFImageDpi
        Exit Function
PDFImageDpi_Error:
150:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.GemBoxPdfImageDpi")
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns PdfConformanceLevel.None and is the single place where the document, spreadsheet and
    ''' presentation converters read their conformance level. After an error it returns the enum's
    ''' default value.
    ''' </summary>
    Public Function GemBoxPdfConformanceLevel() As GemBox.Document.PdfConformanceLevel
10:
        On Error GoTo PDFConformanceLevelError
240:
        Return GemBox.Document.PdfConformanceLevel.None
ExitFunctions:
        Exit Function
PDFConformanceLevelError:
260:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.GemBoxPdfConformanceLevel")
    End Function

    ''' <summary>
    ''' Saves an e-mail attachment as a temporary .zip and delegates to ConvertZipFileToPdf, passing
    ''' the ByRef source and unsupported-file lists straight through. It returns an empty string if
    ''' the saved file is not found. If an error is handled it returns Nothing.
    ''' </summary>
    Public Function ConvertZipAttachmentToPdf(ByVal oAttachment As GemBox.Email.Attachment, ByVal ZipFileName As String, ByVal strOutputFolder As String, ByVal blnParentPdfMerge As Boolean, Optional ByRef AttachmentSources As String = "", Optional ByRef strNotSupportedFiles As String = "") As String
10:
        On Error GoTo TraverseAttachmentsError
40:
        Dim strPDFFileReturn As String = ""
50:
        ' An 8-character random name keeps attachments with the same file name from overwriting
        ' each other in the temp folder.
        Dim strZipFile As String = mFileHandling.fncClearEndSlash(mFileHandling.GetWindowsTempPTPCFolder()) & "\" & mFileHandling.GenerateRandomString(8) & ".zip"
60:
        strZipFile = mFileHandling.GetTruncatedFullFilePath(strZipFile)
70:
        oAttachment.Save(strZipFile)
80:
        If My.Computer.FileSystem.FileExists(strZipFile) Then
90:
            strPDFFileReturn = ConvertZipFileToPdf(strZipFile, ZipFileName, strOutputFolder, blnParentPdfMerge, AttachmentSources, strNotSupportedFiles)
100:
        End If
110:
        Return strPDFFileReturn
        Exit Function
TraverseAttachmentsError:
130:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.ConvertZipAttachmentToPdf")
140:
        Err.Clear()
    End Function

    ''' <summary>
    ''' Extracts an archive, converts every supported file found at any depth into its own PDF, and
    ''' records banned-format files for embedding. The PDFs and their "Attachment:" labels are
    ''' collected as two CRLF-joined lists that grow in step, so the nth label describes the nth
    ''' PDF. Without a parent merge this function merges and embeds itself. With a parent merge it
    ''' returns the list of PDFs and hands the labels and unsupported files back through the ByRef
    ''' parameters.
    ''' </summary>
    Public Function ConvertZipFileToPdf(ByVal sZipFile As String, ByVal zipfileName As String, ByVal OutputFolder As String, ByVal blnForceParentMerge As Boolean, Optional ByRef AttachmentSources As String = "", Optional ByRef strNotSupportedFiles As String = "") As String
10:
        On Error GoTo ConvertZipFileToPdf_Error
20:
        Dim strPDFFileReturn As String = ""
30:
        Dim strOutputPDFFile As String = ""
40:
        Dim strOutputExtractFolder As String = ""
50:
        Dim strExtractFolder As String = ""
60:
        Dim strMasterArchiveFolder As String = ""
70:
        Dim blnArchiveExtracted As Boolean = False
80:
        Dim strAttachmentSources As String = ""
90:
        Dim strThisAttachmentForAttachmentSources As String = ""
110:
        Dim strNotSupportedFilesRecord As String = ""
120:
        strExtractFolder = mFileHandling.GetWindowsTempEpoSubFolder()
130:
        ' If extraction fails, control jumps to the handler and the function returns Nothing
        ' without converting anything.
        ZipFile.ExtractToDirectory(sZipFile, strExtractFolder)
140:
        If My.Computer.FileSystem.DirectoryExists(strExtractFolder) Then
150:
            ' Without a parent merge, the individual PDFs go to a separate temp folder and only
            ' the merged archive PDF is written to OutputFolder. With a parent merge, each PDF is
            ' written straight to OutputFolder.
            If blnForceParentMerge = False Then
190:
                blnArchiveExtracted = True
220:
                strMasterArchiveFolder = mFileHandling.GetWindowsTempEpoSubFolder()
240:
            Else
250:
                blnArchiveExtracted = True
260:
            End If
270:
            For Each foundFile As String In System.IO.Directory.GetFiles(strExtractFolder, "*", System.IO.SearchOption.AllDirectories)
280:
                If blnArchiveExtracted Then
290:
                    If IsSupportedSourceFileFormat(foundFile) Then
300:
                        If strMasterArchiveFolder <> "" Then
310:
                            ' The name is the zip name, three dashes, the inner file name and
                            ' .pdf, passed to TruncateFileNamesWithInnerAttachmentSpace with a
                            ' limit of 40.
                            strOutputPDFFile = mFileHandling.fncClearEndSlash(strMasterArchiveFolder) & "\" & mFileHandling.TruncateFileNamesWithInnerAttachmentSpace(zipfileName & "---" & mFileHandling.fncGetFileName(foundFile) & ".pdf", 40) 'CP-5639
320:
                        Else
330:
                            strOutputPDFFile = mFileHandling.fncClearEndSlash(OutputFolder) & "\" & mFileHandling.TruncateFileNamesWithInnerAttachmentSpace(zipfileName & "---" & mFileHandling.fncGetFileName(foundFile) & ".pdf", 40) 'CP-5639
340:
                        End If
350:
                        ' FileToPDF's return value replaces the planned path, and only a non-empty
                        ' result is recorded below.
                        strOutputPDFFile = FileToPDF(foundFile, strOutputPDFFile, True, False, "")
360:
                        If strOutputPDFFile <> "" Then
370:
                            ' The first entry starts the list and later ones are joined with CRLF,
                            ' so Split on vbCrLf later recovers one path per converted file.
                            If strPDFFileReturn = "" Then
380:
                                strPDFFileReturn = strOutputPDFFile
390:
                            Else
400:
                                strPDFFileReturn = strPDFFileReturn & vbCrLf & strOutputPDFFile
410:
                            End If
420:
                            If strThisAttachmentForAttachmentSources = "" Then
430:
                                strThisAttachmentForAttachmentSources = "Attachment: " & zipfileName & "---" & mFileHandling.fncGetFileName(foundFile)
440:
                            Else
450:
                                strThisAttachmentForAttachmentSources = strThisAttachmentForAttachmentSources & vbCrLf & "Attachment: " & zipfileName & "---" & mFileHandling.fncGetFileName(foundFile)
460:
                            End If
470:
                        End If
480:
                    Else
                        ' Files that are neither supported nor banned are not recorded anywhere.
                        ' Banned ones are kept by their full extracted path.
                        If IsBannedFileFormat(foundFile) Then
490:
                            If strNotSupportedFilesRecord = "" Then
500:
                                strNotSupportedFilesRecord = foundFile
510:
                            Else
520:
                                strNotSupportedFilesRecord = strNotSupportedFilesRecord & vbCrLf & foundFile
530:
                            End If
                        End If
540:
                    End If
550:
                Else
                    If IsBannedFileFormat(foundFile) Then
560:
                        If strNotSupportedFilesRecord = "" Then
570:
                            strNotSupportedFilesRecord = foundFile
580:
                        Else
590:
                            strNotSupportedFilesRecord = strNotSupportedFilesRecord & vbCrLf & foundFile
600:
                        End If
                    End If
610:
                End If
620:
            Next
630:
        End If
640:
        If blnForceParentMerge = False Then
660:
            ' The merged PDF for a non-parent merge is named after the archive and placed in the
            ' output folder, for example OutputFolder\invoices.pdf.
            Dim strArchiveName As String = mFileHandling.fncClearEndSlash(OutputFolder) & "\" & zipfileName & ".pdf"
690:
            If strPDFFileReturn <> "" Then
700:
                Dim PDFMergeArray() As String = Split(strPDFFileReturn, vbCrLf)
710:
                ' A merge happens only with two or more PDFs. With exactly one, no archive PDF is
                ' written and the return value stays that single PDF's temp path. After a merge,
                ' the return value is still the CRLF list of individual PDFs unless the embed step
                ' below replaces it.
                If PDFMergeArray.Count > 1 Then
720:
                    CombinePdfs(False, PDFMergeArray, PDFMergeArray, Split(strThisAttachmentForAttachmentSources, vbCrLf), strArchiveName, False, "", "", False)
730:
                End If
740:
            End If
750:
            ' Unsupported files are embedded only when the archive PDF exists. In that case the
            ' return value becomes that one path instead of the list.
            If strNotSupportedFilesRecord <> "" Then
760:
                If My.Computer.FileSystem.FileExists(strArchiveName) Then
770:
                    mPDFMerger.EmbedAttachmentToExistingPdfFile(strArchiveName, Split(strNotSupportedFilesRecord, vbCrLf), "", "", "", False, "")
780:
                    strPDFFileReturn = strArchiveName
790:
                End If
800:
            End If
820:
        Else
            ' In parent-merge mode nothing is merged here, and the caller receives the labels and
            ' unsupported-file paths to handle itself.
            AttachmentSources = strThisAttachmentForAttachmentSources
830:
            strNotSupportedFiles = strNotSupportedFilesRecord
840:
        End If
        ' The extraction folder is removed only when no unsupported files were recorded, because
        ' those recorded paths point into it.
        If strNotSupportedFilesRecord = "" Then
            DeleteFolderRobust(strExtractFolder)
        End If
850:
        Return strPDFFileReturn
        Exit Function
ConvertZipFileToPdf_Error:
870:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.ConvertZipFileToPdf")
880:
        Err.Clear()
    End Function

    ''' <summary>
    ''' Checks that the PDF can be opened, possibly finding a password, using GemBox.Pdf, then
    ''' closes that document. It reloads the file with GemBox.Document, using the password if one
    ''' was found, and saves it as DOCX. It returns True only when the save step was reached.
    ''' </summary>
    Public Function SavePdfToDocx(ByVal PdfFile As String, ByVal DocxFile As String) As Boolean
10:
        On Error GoTo SavePdfToDocx_Error
20:
        Dim blnReturn As Boolean = False
        Dim objDoc As GemBox.Document.DocumentModel
30:
        Dim obgGBpdf As GemBox.Pdf.PdfDocument = Nothing
40:
        Dim strPassword As String = ""
50:
        ' This overrides the earlier GoTo, so any failure from here continues at the next
        ' statement. For example, a failed Load leaves objDoc as Nothing and leads to the error
        ' message.
        On Error Resume Next
60:
        If TryPasswordProtectedPDF(obgGBpdf, PdfFile, strPassword, False) Then
70:
            If obgGBpdf IsNot Nothing Then
80:
                obgGBpdf.Close()
90:
                obgGBpdf = Nothing
100:
            End If
110:
            ' Resetting before the load ensures that a failed load shows up as Nothing rather than
            ' a leftover value.
            objDoc = Nothing
120:
            Dim objLoadOptions As New GemBox.Document.PdfLoadOptions
130:
            objLoadOptions.LoadType = GemBox.Document.PdfLoadType.Text
140:
            If strPassword <> "" Then
150:
                objLoadOptions.Password = strPassword
160:
            End If
170:
            objDoc = GemBox.Document.DocumentModel.Load(PdfFile, objLoadOptions)
180:
            If objDoc IsNot Nothing Then
190:
                ' The non-overwriting name is used only locally, since DocxFile is ByVal and the
                ' caller does not see the final file name.
                DocxFile = mFileHandling.GetFileNamePathWithoutOverwriting(DocxFile)
200:
                objDoc.Save(DocxFile)
210:
                ReleaseCOM(objDoc, True)
220:
                objDoc = Nothing
230:
                blnReturn = True
240:
            Else
250:
                DisplayMessageInfo("Error reading the PDF file : " & fncGetFileName(PdfFile))
260:
            End If
270:
        Else
280:
            DisplayMessageInfo("Error reading the PDF file : " & fncGetFileName(PdfFile))
290:
        End If
300:
        Return blnReturn
310:
        Exit Function
SavePdfToDocx_Error:
320:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.SavePdfToDocx")
    End Function

    ''' <summary>
    ''' Opens the PDF in the SelectPdf text converter with the given password and saves its text
    ''' through mSelectPdf.SavePdfAsTextHtmlFile. If opening fails, the message returned by the open
    ''' attempt is shown instead.
    ''' </summary>
    Public Function SavePdfToTxt(ByVal PdfFile As String, ByVal TxtFile As String, ByVal correctPassword As String) As Boolean
10:
        On Error GoTo SavePdfToTxt_Error

        Dim blnReturn As Boolean = False
20:
        Dim pdfTextConverter As New SelectPdf.PdfToText()
30:
        Dim strErrorMessage As String = ""
40:
        If mSelectPdf.TryPasswordProtectedPDF_selectPdf(pdfTextConverter, PdfFile, correctPassword, strErrorMessage) Then
50:
            blnReturn = mSelectPdf.SavePdfAsTextHtmlFile(pdfTextConverter, TxtFile, False)
70:
        Else
80:
            MsgBox(strErrorMessage)
90:
        End If


        Return blnReturn

        Exit Function
SavePdfToTxt_Error:
110:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.SavePdfToTxt")
    End Function

    ''' <summary>
    ''' Converts a word-processing, text, RTF, HTML, MHT, ODT or XML file to PDF through
    ''' GemBox.Document. It falls back to Word automation when nothing loads or the save runs out of
    ''' memory. It returns the adjusted PDF path if a file exists there at the end, otherwise
    ''' Nothing.
    ''' </summary>
    Public Function GemBoxDocumentToPdf(ByVal docFile As String, ByVal PdfFile As String, Optional ByVal HeaderTitle As String = "") As Object
        'Returns the FileName if success
10:
        On Error GoTo convert_Error
30:
        Dim newPdfFile As String = PdfFile

        'get distiller settings
70:
        Dim intPaperSize As Integer = objGlobalSettings.intPaperSize
80:
        Dim intPaperOrientation As Integer = objGlobalSettings.intPaperOrientation
250:
        ' The path is adjusted before loading, so the GemBox save and the Word fallback both write
        ' to the same final path.
        newPdfFile = mFileHandling.GetTruncatedFullFilePath(newPdfFile)
260:
        newPdfFile = mStringHandling.GetFileNamePathAfterOverwritePolicy(newPdfFile)
270:
        Dim blnWasDocModel As Boolean = False
280:
        Dim blnHtmlMhtmDocument As Boolean = False
290:
        Dim objLoadOptions As GemBox.Document.LoadOptions = GemBox.Document.LoadOptions.DocxDefault
300:
        ' The extension is lower-cased first, so "Report.DOCX" still selects DocxDefault. Unknown
        ' extensions also try DocxDefault.
        Select Case LCase(mFileHandling.GetExtensionNameWithoutDotFromFileName(docFile))
            Case "doc", "dot"
310:
                objLoadOptions = GemBox.Document.LoadOptions.DocDefault
320:
                blnWasDocModel = True
330:
            Case "docx", "dotx", "dotm", "docm"
340:
                objLoadOptions = GemBox.Document.LoadOptions.DocxDefault
350:
                blnWasDocModel = True
360:
            Case "txt"
370:
                objLoadOptions = GemBox.Document.LoadOptions.TxtDefault
380:
            Case "rtf"
390:
                objLoadOptions = GemBox.Document.LoadOptions.RtfDefault
400:
            Case "htm", "html"
410:
                objLoadOptions = GemBox.Document.LoadOptions.HtmlDefault
420:
            ' MHT variants set no options and are loaded with plain format detection in the branch
            ' below.
            Case "mhtm", "mht", "mhtml"
430:
                blnHtmlMhtmDocument = True
440:
            Case "odt"
450:
                objLoadOptions = GemBox.Document.LoadOptions.OdtDefault
460:
            Case "xml"
470:
                objLoadOptions = GemBox.Document.LoadOptions.XmlDefault
480:
            Case Else
490:
                objLoadOptions = GemBox.Document.LoadOptions.DocxDefault
500:
        End Select
510:
        Dim objModel As GemBox.Document.DocumentModel = Nothing
520:
        If blnHtmlMhtmDocument Then
530:
            objModel = GemBox.Document.DocumentModel.Load(docFile)
540:
        Else
550:
            objLoadOptions.PreserveUnsupportedFeatures = False
560:
            ' With errors resumed, a failed typed load leaves objModel as Nothing, which triggers
            ' a second attempt that lets GemBox detect the format.
            On Error Resume Next
570:
            objModel = GemBox.Document.DocumentModel.Load(docFile, objLoadOptions)
580:
            If objModel Is Nothing Then
590:
                On Error Resume Next
600:
                objModel = GemBox.Document.DocumentModel.Load(docFile)
610:
            End If
620:
            ' Clearing the load error keeps it from being read as a save failure by the Err.Number
            ' check after saving.
            Err.Clear()
630:
        End If
640:
        On Error GoTo convert_Error
650:
        If objModel IsNot Nothing Then
660:
            Dim objSecs As GemBox.Document.SectionCollection = Nothing
670:
            objSecs = objModel.Sections
680:
            Dim objSec As GemBox.Document.Section = Nothing
690:
            Dim objPGSetup As GemBox.Document.PageSetup = Nothing
            Dim intFitToSingleBorderIndex As Integer = 0
700:
            For Each objSec In objSecs
710:
                objPGSetup = objSec.PageSetup
720:
                ' Paper type and orientation are overridden only when the global page-setup flag
                ' is non-zero.
                If objGlobalSettings.intOverwritePageSetup Then
730:
                    objPGSetup.PaperType = GetPdfPageSize_GemBoxLib(intPaperSize)
740:
                    objPGSetup.Orientation = intPaperOrientation
750:
                End If
760:
                ' Sources that are not Word formats get uniform margins of 60 on every side. DOC
                ' and DOCX files keep their own margins.
                If blnWasDocModel = False Then
770:
                    objPGSetup.PageMargins.Top = 60
780:
                    objPGSetup.PageMargins.Bottom = 60
790:
                    objPGSetup.PageMargins.Left = 60
800:
                    objPGSetup.PageMargins.Right = 60
810:
                End If
820:
                ' Scaling runs after the paper and margins are set, because the fit is computed
                ' from those values.
                ScaleLargerPictureElementToFitMargin(objSec)
                intFitToSingleBorderIndex = intFitToSingleBorderIndex + 1
840:
                ReleaseCOM(objSec, True)
850:
                objSec = Nothing
860:
            Next
870:
            Dim objGBDocumentPDFSaveOptions As New GemBox.Document.PdfSaveOptions
880:
            With objGBDocumentPDFSaveOptions
890:
                .ConformanceLevel = GemBoxPdfConformanceLevel()
900:
                .ImageDpi = GemBoxPdfImageDpi()
910:
                ' Headings become PDF bookmarks.
                .BookmarksCreateOptions = GemBox.Document.PdfBookmarksCreateOptions.Headings
920:
            End With
930:
            ' The save runs with errors resumed so that the error text can be inspected after the
            ' model is released.
            On Error Resume Next
940:
            objModel.Save(newPdfFile, objGBDocumentPDFSaveOptions)
950:
            Dim strError = ""
960:
            If Err.Number <> 0 Then
970:
                strError = Err.Description
980:
            End If
990:
            ReleaseCOM(objSecs, True)
1000:
            objSecs = Nothing
1010:
            ReleaseCOM(objModel, True)
1020:
            objModel = Nothing
1030:
            If strError <> "" Then
1040:
                ' Only an out-of-memory error sends control to the Word automation fallback. Any
                ' other save error falls through to the file-existence check.
                If InStr(strError, "System.OutOfMemoryException") > 0 Then
1050:
                    Err.Clear()
1060:
                    GoTo usewordinteroperation
1070:
                End If
1080:
            End If
1090:
        Else
' This point is reached either when no load succeeded or by the jump after an out-of-memory save.
' Word automation then writes to the same adjusted path.
usewordinteroperation:
1100:
            newPdfFile = mWordAutomation.WordAppToPdf(docFile, newPdfFile, False, 0, 0)
1110:
        End If
1120:
        If My.Computer.FileSystem.FileExists(newPdfFile) Then
1130:
            Return newPdfFile
1140:
        End If
1150:
        Return Nothing
        Exit Function
convert_Error:
1160:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.GemBoxDocumentToPdf")
    End Function

    ''' <summary>
    ''' Shrinks every picture in the section, including nested ones, that is larger than the
    ''' printable area, keeping its aspect ratio by using the smaller of the width and height
    ''' ratios. Smaller pictures are left unchanged.
    ''' </summary>
    Private Sub ScaleLargerPictureElementToFitMargin(Section As GemBox.Document.Section)
10:
        On Error GoTo ExcludeLargerPictureElement_Error
20:
        Dim objPic As GemBox.Document.Picture
30:
        For Each objPic In Section.GetChildElements(True, GemBox.Document.ElementType.Picture)
40:
            Dim pictureLayoutSize As GemBox.Document.Size = objPic.Layout.Size
50:
            Dim pageSetup As GemBox.Document.PageSetup = Section.PageSetup
60:
            Dim pageMargins As GemBox.Document.PageMargins = pageSetup.PageMargins
70:
            ' Example: with printable space of 468 by 648 and a picture of 936 by 400, scaleW is
            ' 0.5 and scaleH is 1.62. The smaller value, 0.5, resizes the picture to 468 by 200. A
            ' zero picture dimension divides to Infinity rather than failing, so the other ratio
            ' decides.
            Dim scaleW As Double = (pageSetup.PageWidth - pageMargins.Left - pageMargins.Right) / pictureLayoutSize.Width
80:
            Dim scaleH As Double = (pageSetup.PageHeight - pageMargins.Top - pageMargins.Bottom) / pictureLayoutSize.Height
90:
            Dim scale As Double = Math.Min(scaleW, scaleH)
100:
            ' A scale of 1 or more means the picture already fits, so pictures are never enlarged.
            If scale < 1 Then
110:
                objPic.Layout.Size = New GemBox.Document.Size(pictureLayoutSize.Width * scale, pictureLayoutSize.Height * scale)
120:
            End If
130:
        Next
140:
        Exit Sub
ExcludeLargerPictureElement_Error:
150:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.ScaleLargerPictureElementToFitMargin")
    End Sub

    ''' <summary>
    ''' Converts spreadsheet formats to PDF through GemBox.Spreadsheet, exporting every sheet. It
    ''' falls back to Excel automation when loading fails or the save runs out of memory. It returns
    ''' the path if the file exists afterwards, otherwise Nothing.
    ''' </summary>
    Public Function GemBoxSpreadSheetToPdf(ByVal xlsFile As String, ByVal PdfFile As String, Optional ByVal HeaderTitle As String = "") As Object
        'Returns the FileName if success
10:
        On Error GoTo convert_Error
30:
        Dim newPdfFile As String = PdfFile

        'get distiller settings
70:
        Dim intPaperSize As Integer = objGlobalSettings.intPaperSize
80:
        Dim intPaperOrientation As Integer = objGlobalSettings.intPaperOrientation
250:
        newPdfFile = mFileHandling.GetTruncatedFullFilePath(newPdfFile)
260:
        newPdfFile = mStringHandling.GetFileNamePathAfterOverwritePolicy(newPdfFile)
270:
        Dim objLoadOptions As GemBox.Spreadsheet.LoadOptions
280:
        ' The extension is compared exactly as returned, and anything not listed starts with
        ' XlsxDefault. If that load fails, the retry below detects the format.
        Select Case mFileHandling.GetExtensionNameWithoutDotFromFileName(xlsFile)
            Case "xls", "xlt", "xla", "xlr", "xlw", "xl", "xlm"
290:
                objLoadOptions = GemBox.Spreadsheet.LoadOptions.XlsDefault
300:
            Case "xlsx", "xlsm", "xltm", "xlam", "xltx"
310:
                objLoadOptions = GemBox.Spreadsheet.LoadOptions.XlsxDefault
320:
            Case "xlsb"
330:
                objLoadOptions = GemBox.Spreadsheet.LoadOptions.XlsbDefault
340:
            Case "ods"
350:
                objLoadOptions = GemBox.Spreadsheet.LoadOptions.OdsDefault
360:
            Case "csv"
370:
                objLoadOptions = GemBox.Spreadsheet.LoadOptions.CsvDefault
380:
            Case "xml"
390:
                objLoadOptions = GemBox.Spreadsheet.LoadOptions.XmlDefault
400:
            Case "prn"
410:
                objLoadOptions = GemBox.Spreadsheet.LoadOptions.TxtDefault
420:
            Case Else
430:
                objLoadOptions = GemBox.Spreadsheet.LoadOptions.XlsxDefault
440:
        End Select
450:
        Dim objExcelFile As GemBox.Spreadsheet.ExcelFile = Nothing
460:
        On Error Resume Next
470:
        objExcelFile = GemBox.Spreadsheet.ExcelFile.Load(xlsFile, objLoadOptions)
480:
        If objExcelFile Is Nothing Then
490:
            On Error Resume Next
500:
            objExcelFile = GemBox.Spreadsheet.ExcelFile.Load(xlsFile)
510:
        End If
520:
        Err.Clear()
530:
        On Error GoTo convert_Error
540:
        If objExcelFile IsNot Nothing Then
550:
            Dim objWorksheet As GemBox.Spreadsheet.ExcelWorksheet = Nothing
            Dim objPSetUp As GemBox.Spreadsheet.ExcelPrintOptions
560:
            ' Each sheet is centred, printed with headings and gridlines, and fitted to one page
            ' wide, so wide sheets shrink instead of splitting across pages horizontally.
            For Each objWorksheet In objExcelFile.Worksheets
570:
                objPSetUp = objWorksheet.PrintOptions
580:
                objPSetUp.HorizontalCentered = True
590:
                objPSetUp.VerticalCentered = True
600:
                objPSetUp.PrintHeadings = True
610:
                objPSetUp.PrintGridlines = True
620:
                If objGlobalSettings.intOverwritePageSetup Then
630:
                    objPSetUp.PaperType = GetPdfPageSize_GemBoxLib(intPaperSize)
640:
                    ' An orientation of 0 means portrait and any other value means landscape.
                    If intPaperOrientation = 0 Then
650:
                        objPSetUp.Portrait = True
660:
                    Else
670:
                        objPSetUp.Portrait = False
680:
                    End If
690:
                End If
700:
                objPSetUp.FitToPage = True
710:
                objPSetUp.FitWorksheetWidthToPages = 1
720:
                objPSetUp.FitWorksheetHeightToPages = 0
740:
                ReleaseCOM(objWorksheet, True)
750:
            Next
760:
            Dim objGBSheetPDFSaveOptions As New GemBox.Spreadsheet.PdfSaveOptions
770:
            ' EntireFile exports all worksheets rather than only the active selection.
            objGBSheetPDFSaveOptions.SelectionType = GemBox.Spreadsheet.SelectionType.EntireFile
780:
            objGBSheetPDFSaveOptions.ConformanceLevel = GemBoxPdfConformanceLevel()
790:
            objGBSheetPDFSaveOptions.ImageDpi = GemBoxPdfImageDpi()
800:
            On Error Resume Next
810:
            objExcelFile.Save(newPdfFile, objGBSheetPDFSaveOptions)
820:
            Dim strError As String = ""
830:
            If Err.Number <> 0 Then
840:
                strError = Err.Description
850:
            End If
860:
            ReleaseCOM(objExcelFile, True)
870:
            objExcelFile = Nothing
880:
            If strError <> "" Then
890:
                If InStr(strError, "System.OutOfMemoryException") > 0 Then
900:
                    Err.Clear()
                    'Manually delete the file because Gembox tere failed
910:
                    ' A partial file left by the failed GemBox save is removed so it is not at the
                    ' path the Excel fallback writes to. The delete itself is allowed to fail
                    ' silently.
                    If My.Computer.FileSystem.FileExists(newPdfFile) Then
920:
                        On Error Resume Next
930:
                        mFileHandling.DeleteFileIOWithoutConfirmation(newPdfFile)
940:
                        Err.Clear()
950:
                    End If
960:
                    GoTo usewordinteroperation
970:
                End If
980:
            End If
990:
        Else
usewordinteroperation:
1000:
            ' Reached when neither load attempt produced a workbook, or after an out-of-memory
            ' save. The result replaces newPdfFile for the final existence check.
            newPdfFile = mExcelAutomation.ExcelAppToPdf(xlsFile, newPdfFile)
1010:
        End If
1020:
        If My.Computer.FileSystem.FileExists(newPdfFile) Then
1030:
            Return newPdfFile
1040:
        End If
1050:
        Return Nothing
        Exit Function
convert_Error:
1060:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description & vbCrLf & "FileName = " & xlsFile, Err.Number, Erl(), "mPdfConversion.GemBoxSpreadSheetToPdf")
    End Function

    ''' <summary>
    ''' Converts a presentation through GemBox.Presentation and falls back to PowerPoint automation
    ''' when loading fails or the save runs out of memory. It returns the path if a file exists
    ''' there afterwards, otherwise Nothing.
    ''' </summary>
    Public Function GemBoxPresentationToPdf(ByVal pptFile As String, ByVal PdfFile As String, Optional ByVal HeaderTitle As String = "") As Object
        'Returns the FileName if success
10:
        On Error GoTo convert_Error
30:
        Dim newPdfFile As String = PdfFile
40:
        Dim strError As String = ""
170:
        newPdfFile = mFileHandling.GetTruncatedFullFilePath(newPdfFile)
180:
        newPdfFile = mStringHandling.GetFileNamePathAfterOverwritePolicy(newPdfFile)
190:
        Dim objLoadOptions As GemBox.Presentation.LoadOptions
200:
        ' Only an exact "pptx" uses the PPTX options. Every other extension first tries the PPT
        ' loader, then format detection.
        Select Case mFileHandling.GetExtensionNameWithoutDotFromFileName(pptFile)
            Case "pptx"
210:
                objLoadOptions = GemBox.Presentation.LoadOptions.Pptx
220:
            Case Else
230:
                objLoadOptions = GemBox.Presentation.LoadOptions.Ppt
240:
        End Select
250:
        Dim objPresentation As GemBox.Presentation.PresentationDocument = Nothing
260:
        On Error Resume Next
270:
        objPresentation = GemBox.Presentation.PresentationDocument.Load(pptFile, objLoadOptions)
280:
        If objPresentation Is Nothing Then
290:
            On Error Resume Next
300:
            objPresentation = GemBox.Presentation.PresentationDocument.Load(pptFile)
310:
        End If
320:
        Err.Clear()
330:
        On Error GoTo convert_Error
340:
        If objPresentation IsNot Nothing Then
350:
            Dim objGBPresentationSaveOptions As New GemBox.Presentation.PdfSaveOptions
360:
            objGBPresentationSaveOptions.ConformanceLevel = GemBoxPdfConformanceLevel()
370:
            objGBPresentationSaveOptions.ImageDpi = GemBoxPdfImageDpi()
380:
            On Error Resume Next
390:
            objPresentation.Save(newPdfFile, objGBPresentationSaveOptions)
400:
            If Err.Number <> 0 Then
410:
                strError = Err.Description
420:
            End If
430:
            ReleaseCOM(objPresentation, True)
440:
            objPresentation = Nothing
450:
            If strError <> "" Then
460:
                If InStr(strError, "System.OutOfMemoryException") > 0 Then
470:
                    Err.Clear()
480:
                    GoTo usepowerpointinteroperation
490:
                End If
500:
            End If
510:
        Else
usepowerpointinteroperation:
520:
            newPdfFile = mPowerPointAutomation.PowerPointAppToPdf(pptFile, newPdfFile)
530:
        End If
540:
        If My.Computer.FileSystem.FileExists(newPdfFile) Then
550:
            Return newPdfFile
560:
        End If
570:
        Return Nothing
        Exit Function
convert_Error:
580:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.SavePowerPointToPdf")
    End Function

    ''' <summary>
    ''' Converts an image file to a PDF. TIFFs use the multipage converter. GDI+ formats try a
    ''' direct ImageToPDF, and when that fails or the format is not GDI+-readable, the image is
    ''' converted to a temporary PNG and tried again. It returns the output path if the file exists,
    ''' and Nothing when the settings object is missing or no file was produced.
    ''' </summary>
    Public Function ConvertImageToPDF(ByVal imageName As String, ByVal strImagePath As String, ByVal strOutputFile As String) As String
10:
        On Error GoTo ImageToPdf_Error
20:
        If objGlobalSettings Is Nothing Then
            Exit Function
        End If
        Dim strTempPNG As String
110:
        Dim intPaperSize As Integer = objGlobalSettings.intPaperSize
120:
        Dim intPaperOrientation As Integer = objGlobalSettings.intPaperOrientation
170:
        ' The overwrite policy is applied first, so every branch writes to, and is checked
        ' against, the same final path.
        strOutputFile = mStringHandling.GetFileNamePathAfterOverwritePolicy(strOutputFile)
180:
        If mFileExtension.IsTiffFile(strImagePath) Then
190:
            If ConvertMultipageTifftoPdf(strImagePath, strOutputFile, intPaperSize, intPaperOrientation, imageName, 0) Then
200:
                'successful
            End If
210:
        Else
            If mFileExtension.IsGDIPlusSupportedImageFormat(strImagePath) Then
220:
                ' On success control jumps past the PNG route. On failure it falls through and
                ' retries with a converted PNG.
                If Not ImageToPDF(strImagePath, strOutputFile, imageName, intPaperSize, intPaperOrientation) Then
230:
                Else
250:
                    GoTo EndProcessing
                End If
            End If
260:
            strTempPNG = mBestFitImage.ProcessImageToPNG(strImagePath)
270:
            If strTempPNG <> "" Then
280:
                If ImageToPDF(strTempPNG, strOutputFile, imageName, intPaperSize, intPaperOrientation) Then
290:
                End If
300:
                ' The temporary PNG is deleted whether or not the second attempt succeeded.
                mFileHandling.SafeFileDelete(strTempPNG)
310:
            End If
320:
        End If
EndProcessing:
330:
        If My.Computer.FileSystem.FileExists(strOutputFile) Then
340:
            Return strOutputFile
        Else
360:
            Return Nothing
        End If
        Exit Function
ImageToPdf_Error:
370:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.ConvertImageToPDF")
380:
        Err.Clear()
    End Function

    ''' <summary>
    ''' Maps a colour index to a GemBox PDF colour: 0 black, 1 blue, 2 cyan, 3 dark gray, 4 gray, 5
    ''' green, 6 light green, 7 magenta, 8 orange, 9 pink, 10 red, 11 white and 12 yellow. Any other
    ''' index gives black.
    ''' </summary>
    Public Function GetFontColorObjectFromIndexGembox(ByVal intFontColor As Integer) As GemBox.Pdf.Content.PdfColor
        On Error GoTo GetFontColorObjectFromIndexGembox_Error
        Dim color = Drawing.Color.Black
10:
        Select Case intFontColor
            Case 0
20:
                color = Drawing.Color.Black
30:
            Case 1
40:
                color = Drawing.Color.Blue
50:
            Case 2
60:
                color = Drawing.Color.Cyan
70:
            Case 3
80:
                color = Drawing.Color.DarkGray
90:
            Case 4
100:
                color = Drawing.Color.Gray
110:
            Case 5
120:
                color = Drawing.Color.Green
130:
            Case 6
140:
                color = Drawing.Color.LightGreen
150:
            Case 7
160:
                color = Drawing.Color.Magenta
170:
            Case 8
180:
                color = Drawing.Color.Orange
190:
            Case 9
200:
                color = Drawing.Color.Pink
210:
            Case 10
220:
                color = Drawing.Color.Red
230:
            Case 11
240:
                color = Drawing.Color.White
250:
            Case 12
260:
                color = Drawing.Color.Yellow
270:
            Case Else
280:
                color = Drawing.Color.Black
290:
        End Select

        ' Only the R, G and B channels are passed, so alpha is dropped. Index 10, for example,
        ' becomes PdfColor.FromRgb(255, 0, 0).
        Return GemBox.Pdf.Content.PdfColor.FromRgb(color.R, color.G, color.B)

        Exit Function
GetFontColorObjectFromIndexGembox_Error:
850:
        Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "adxTicketForm.GetWatermarkFontColorObjectFromIndex")
    End Function
End Module
