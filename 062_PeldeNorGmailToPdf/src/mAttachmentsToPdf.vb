Imports GemBox.Pdf
Imports GemBox.Pdf.Content

''' <summary>
''' The attachment side of the Gmail to PDF Converter's exports: saving an e-mail's attachments to a
''' temp folder, converting each file to PDF by its type (e-mails, Word/text/HTML, Excel,
''' PowerPoint, images, PDF), and, as the attachment option says, returning them as separate PDFs,
''' one combined attachments PDF, or merged behind the e-mail PDF. Also the basket's local files.
''' </summary>
Public Module mAttachmentsToPdf

    ''' <summary>A new empty folder under the program's temp folder; ClearDeleteCacheFolders removes it.</summary>
    Public Function GetWindowsTempPTPCSubFolder() As String
10:     On Error GoTo L0
20:     Dim strFolder As String = IO.Path.Combine(fncClearEndSlash(GetWindowsTempPTPCFolder()), Guid.NewGuid().ToString("N").Substring(0, 12))
30:     My.Computer.FileSystem.CreateDirectory(strFolder)
40:     dicTempfolders.Add(strFolder)
50:     Return strFolder
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mAttachmentsToPdf.GetWindowsTempPTPCSubFolder")
70:     Return ""
    End Function

    ''' <summary>
    ''' The folder path cut so that a suffix of intReserve characters still keeps it within 240
    ''' characters; the last folder name is shortened, never the parent.
    ''' </summary>
    Public Function GetTruncatedFullFolderPath(ByVal strFolderPath As String, Optional intReserve As Integer = 0) As String
        Dim intMax As Integer = 240 - intReserve
        If Len(strFolderPath) <= intMax Then Return strFolderPath
        Dim strParent As String = fncClearEndSlash(fncGetFolderPath(strFolderPath))
        Dim strName As String = fncGetFileName(strFolderPath)
        Dim intKeep As Integer = Math.Max(1, intMax - Len(strParent) - 1)
        Return strParent & "\" & Left(strName, intKeep)
    End Function

    ''' <summary>
    ''' Saves each attachment of the message (inline images of the body excepted) into strFolder,
    ''' named after the attachment (with strPrefix as GetAttachmentNameFormat puts it) and never
    ''' over another. Returns the number saved.
    ''' </summary>
    Public Function SaveAttachmentsToFolder(objAttachments As Object, ByVal strFolder As String, Optional ByVal strPrefix As String = "") As Integer
10:     On Error GoTo L0
20:     Dim intSaved As Integer = 0
30:     If objAttachments Is Nothing Or strFolder = "" Then Return 0
40:     If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then My.Computer.FileSystem.CreateDirectory(strFolder)
50:     For Each objAttachment As GemBox.Email.Attachment In objAttachments
60:         If objAttachment.ContentId <> "" AndAlso objAttachment.DispositionType = GemBox.Email.Mime.ContentDispositionType.Inline AndAlso IsImageFile(objAttachment.FileName) Then Continue For
70:         Dim strName As String = GetValidWindowsFileName(If(objAttachment.FileName, ""))
80:         If strName = "" Then strName = "Attachment " & (intSaved + 1)
90:         strName = GetAttachmentNameFormat(strPrefix, strName)
100:        Dim strPath As String = GetFileNamePathWithoutOverwriting(IO.Path.Combine(strFolder, strName))
110:        objAttachment.Save(strPath)
120:        intSaved += 1
130:    Next
140:    Return intSaved
L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mAttachmentsToPdf.SaveAttachmentsToFolder")
160:    Return intSaved
    End Function

    ''' <summary>
    ''' Converts one file to a PDF at strOutputFile by its type and returns the PDF written (its name
    ''' may differ by the overwrite policy), or "" when the type is not converted or it failed.
    ''' </summary>
    Public Function ConvertFileToPdf(ByVal strSourceFile As String, ByVal strOutputFile As String) As String
10:     On Error GoTo L0
20:     Dim strResult As String = ""
30:     Dim strExt As String = LCase(GetExtensionNameWithoutDotFromFileName(strSourceFile))
40:     If strExt = "pdf" Then
50:         strResult = GetFileNamePathAfterOverwritePolicy(strOutputFile)
60:         My.Computer.FileSystem.CopyFile(strSourceFile, strResult, True)
70:     ElseIf strExt = "eml" Or strExt = "msg" Then
80:         Dim objMessage As GemBox.Email.MailMessage = GemBox.Email.MailMessage.Load(strSourceFile)
90:         strResult = GetFileNamePathAfterOverwritePolicy(strOutputFile)
100:        SaveToPdfFromMessage(objMessage, strResult)
110:    ElseIf IsImageDocs(strSourceFile) Or IsFreeImageRAW(strSourceFile) Then
120:        strResult = ConvertImageToPDF(fncGetFileName(strSourceFile), strSourceFile, strOutputFile)
130:    ElseIf IsExcelDocs(strSourceFile) Then
140:        strResult = GemBoxSpreadSheetToPdf(strSourceFile, strOutputFile, fncGetFileName(strSourceFile))
150:    ElseIf IsPowerPointDocs(strSourceFile) Then
160:        strResult = GemBoxPresentationToPdf(strSourceFile, strOutputFile, fncGetFileName(strSourceFile))
170:    ElseIf IsWordDocs(strSourceFile) Then
180:        strResult = GemBoxDocumentToPdf(strSourceFile, strOutputFile, fncGetFileName(strSourceFile))
        End If
190:    If strResult <> "" AndAlso My.Computer.FileSystem.FileExists(strResult) Then Return strResult
200:    Return ""
L0:
210:    subGlobalErrorHandler(Err.Description & vbCrLf & "file=" & strSourceFile, Err.Number, Erl, "mAttachmentsToPdf.ConvertFileToPdf")
220:    Return ""
    End Function

    ''' <summary>
    ''' Converts the attachments saved in strAttachmentsTempFolderPath for the e-mail PDF
    ''' DestinationFile, as intAttachmentType says:
    ''' AttachmentToPdf - one PDF per attachment beside the e-mail PDF (or in its "_Attachments"
    ''' subfolder), returned as a vbCrLf list; CombineAttachmentsToOnePdf - one
    ''' "name_Attachments.pdf"; CombineEmailAndAttachmentsToOnePdf - the attachments merged behind
    ''' the e-mail PDF itself. With blnOutputRawPDFOnly the PDFs stay in the temp folder for a later
    ''' folder or mailbox merge. strSourceFilesInFolder gets the bookmark names, intConvertedPdfs
    ''' the count. Files of other types are left for EmbedUnsupportedAttachmentsToPdf.
    ''' </summary>
    Public Function AttachmentsToPDF(ByVal DestinationFile As String, ByVal strAttachmentsTempFolderPath As String,
                                     ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs,
                                     intEmailCounter As Integer, Optional ByVal strParentMergedPDFPath As String = "",
                                     Optional ByRef strSourceFilesInFolder As String = "", Optional ByVal blnOutputRawPDFOnly As Boolean = False,
                                     Optional ByRef intConvertedPdfs As Integer = 0, Optional ByRef strDestinationAttachmentsFolder As String = "") As String
10:     On Error GoTo L0
20:     strSourceFilesInFolder = ""
30:     intConvertedPdfs = 0
40:     strDestinationAttachmentsFolder = ""
50:     If intAttachmentType = enPDFExportMode.None Then Return ""
60:     If strAttachmentsTempFolderPath = "" OrElse Not My.Computer.FileSystem.DirectoryExists(strAttachmentsTempFolderPath) Then Return ""

70:     Dim strEmailName As String = GetFileNameWithoutExtension(fncGetFileName(If(strParentMergedPDFPath <> "", strParentMergedPDFPath, DestinationFile)))
80:     Dim strOutFolder As String = fncGetFolderPath(DestinationFile)
90:     Dim blnSeparate As Boolean = (intAttachmentType = enPDFExportMode.AttachmentToPdf) And Not blnOutputRawPDFOnly
100:    If blnSeparate AndAlso objGlobalSettings.intOutputToSubFolder <> 0 Then
110:        strOutFolder = GetTruncatedFullFolderPath(fncClearEndSlash(strOutFolder) & "\" & strEmailName, Len("_Attachments")) & "_Attachments"
120:        If Not My.Computer.FileSystem.DirectoryExists(strOutFolder) Then My.Computer.FileSystem.CreateDirectory(strOutFolder)
130:        strDestinationAttachmentsFolder = strOutFolder
        End If
140:    Dim strPdfFolder As String = If(blnSeparate, strOutFolder, IO.Path.Combine(strAttachmentsTempFolderPath, "pdf"))
150:    If Not My.Computer.FileSystem.DirectoryExists(strPdfFolder) Then My.Computer.FileSystem.CreateDirectory(strPdfFolder)

160:    Dim lstPdfs As New List(Of String), lstNames As New List(Of String)
170:    Dim files() As String = IO.Directory.GetFiles(strAttachmentsTempFolderPath)
180:    Array.Sort(files)
190:    For Each strFile As String In files
200:        If BackgroundWorker1 IsNot Nothing AndAlso BackgroundWorker1.CancellationPending Then Exit For
210:        If Not IsSupportedSourceFileFormat(strFile) And Not IsEmlFile(strFile) And Not IsMsgFile(strFile) Then Continue For
220:        Dim strName As String = fncGetFileName(strFile)
230:        Dim strTarget As String = IO.Path.Combine(strPdfFolder, If(blnSeparate, GetAttachmentNameFormat(strEmailName, strName), strName) & ".pdf")
240:        Dim strPdf As String = ConvertFileToPdf(strFile, strTarget)
250:        If strPdf <> "" Then
260:            lstPdfs.Add(strPdf)
270:            lstNames.Add("Attachment: " & strName)
            End If
280:    Next
290:    intConvertedPdfs = lstPdfs.Count
300:    strSourceFilesInFolder = String.Join(vbCrLf, lstNames)
310:    If lstPdfs.Count = 0 Then Return ""
320:    If blnSeparate Or blnOutputRawPDFOnly Then Return String.Join(vbCrLf, lstPdfs)

330:    Dim strMerged As String
340:    If intAttachmentType = enPDFExportMode.CombineEmailAndAttachmentsToOnePdf Then
350:        lstPdfs.Insert(0, DestinationFile)
360:        lstNames.Insert(0, If(strEmailSubjectFromAddin <> "", strEmailSubjectFromAddin, strEmailName))
370:        strMerged = IO.Path.Combine(strAttachmentsTempFolderPath, "merged.pdf")
        Else
380:        strMerged = GetFileNamePathAfterOverwritePolicy(IO.Path.Combine(strOutFolder, strEmailName & "_Attachments.pdf"))
        End If
390:    If Not CombinePdfs(False, lstPdfs.ToArray(), lstNames.ToArray(), strMerged, True) Then Return ""
400:    If intAttachmentType = enPDFExportMode.CombineEmailAndAttachmentsToOnePdf Then
410:        My.Computer.FileSystem.CopyFile(strMerged, DestinationFile, True)
420:        SafeFileDelete(strMerged)
430:        Return DestinationFile
        End If
440:    Return strMerged
L0:
450:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mAttachmentsToPdf.AttachmentsToPDF")
460:    Return ""
    End Function

    ''' <summary>The page size in points of a paper-size index of the settings lists (Letter 0 ... Tabloid 9; others A4).</summary>
    Private Function GetPaperSizePoints(ByVal intPaperSize As Integer, ByVal intOrientation As Integer) As SizeF
        Dim mm() As Single
        Select Case intPaperSize
            Case ePaperSize.Letter : mm = {215.9F, 279.4F}
            Case ePaperSize.Legal : mm = {215.9F, 355.6F}
            Case ePaperSize.A2 : mm = {420, 594}
            Case ePaperSize.A3 : mm = {297, 420}
            Case ePaperSize.A5 : mm = {148, 210}
            Case ePaperSize.A6 : mm = {105, 148}
            Case ePaperSize.B4 : mm = {250, 353}
            Case ePaperSize.B5 : mm = {182, 257}
            Case ePaperSize.Tabloid : mm = {279.4F, 431.8F}
            Case Else : mm = {210, 297}
        End Select
        Dim sz As New SizeF(mm(0) * 72 / 25.4F, mm(1) * 72 / 25.4F)
        If intOrientation = ePaperOrientation.Landscape Then sz = New SizeF(sz.Height, sz.Width)
        Return sz
    End Function

    ''' <summary>Adds a page holding the image, scaled down to fit within 36-point margins and centred.</summary>
    Private Sub AddImagePage(ByVal document As PdfDocument, ByVal img As Image, ByVal intPaperSize As Integer, ByVal intOrientation As Integer)
        Dim sz As SizeF = GetPaperSizePoints(intPaperSize, intOrientation)
        Dim page As PdfPage = document.Pages.Add()
        page.SetMediaBox(sz.Width, sz.Height)
        Dim dblW As Double = img.Width * 72.0 / Math.Max(1, img.HorizontalResolution)
        Dim dblH As Double = img.Height * 72.0 / Math.Max(1, img.VerticalResolution)
        Dim dblScale As Double = Math.Min(1.0, Math.Min((sz.Width - 72) / dblW, (sz.Height - 72) / dblH))
        dblW *= dblScale : dblH *= dblScale
        page.Content.DrawImage(PdfImage.FromImage(img), New PdfPoint((sz.Width - dblW) / 2, (sz.Height - dblH) / 2), New PdfSize(dblW, dblH))
    End Sub

    ''' <summary>One image file as a one-page PDF on the chosen paper. True when the PDF was written.</summary>
    Public Function ImageToPDF(ByVal strImageFile As String, ByVal strOutputFile As String, Optional ByVal strTitle As String = "", Optional ByVal intPaperSize As Integer = ePaperSize.A4, Optional ByVal intPaperOrientation As Integer = 0) As Boolean
10:     On Error GoTo L0
20:     Using img As Image = Image.FromFile(strImageFile)
30:         Using document As New PdfDocument()
40:             AddImagePage(document, img, intPaperSize, intPaperOrientation)
50:             document.Info.Title = strTitle
60:             document.Save(strOutputFile)
            End Using
        End Using
70:     Return My.Computer.FileSystem.FileExists(strOutputFile)
L0:
80:     subGlobalErrorHandler(Err.Description & vbCrLf & "file=" & strImageFile, Err.Number, Erl, "mAttachmentsToPdf.ImageToPDF")
90:     Return False
    End Function

    ''' <summary>Every frame of a (multi-page) TIFF as one page of the PDF. True when the PDF was written.</summary>
    Public Function ConvertMultipageTifftoPdf(ByVal strTiffFile As String, ByVal strOutputPDFFile As String, Optional ByVal intPaperSize As Integer = ePaperSize.A4, Optional ByVal intPaperOrientation As Integer = 0, Optional ByVal strTitle As String = "", Optional ByVal intOriginalSizeImage As Integer = 0) As Boolean
10:     On Error GoTo L0
20:     Using img As Image = Image.FromFile(strTiffFile)
30:         Using document As New PdfDocument()
40:             Dim intFrames As Integer = img.GetFrameCount(Imaging.FrameDimension.Page)
50:             For i As Integer = 0 To intFrames - 1
60:                 img.SelectActiveFrame(Imaging.FrameDimension.Page, i)
70:                 Using frame As New Bitmap(img)
80:                     AddImagePage(document, frame, intPaperSize, intPaperOrientation)
                    End Using
90:             Next
100:            document.Info.Title = strTitle
110:            document.Save(strOutputPDFFile)
            End Using
        End Using
120:    Return My.Computer.FileSystem.FileExists(strOutputPDFFile)
L0:
130:    subGlobalErrorHandler(Err.Description & vbCrLf & "file=" & strTiffFile, Err.Number, Erl, "mAttachmentsToPdf.ConvertMultipageTifftoPdf")
140:    Return False
    End Function

End Module
