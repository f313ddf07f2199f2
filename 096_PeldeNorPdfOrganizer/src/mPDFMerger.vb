Imports GemBox.Pdf

''' <summary>
''' Merging PDFs into one and embedding files into a PDF (used when an archive of converted
''' attachments is built), and the OS language test used by the password checks.
''' </summary>
Public Module mPDFMerger

    ''' <summary>
    ''' Appends the pages of PdfFiles, in array order, to pdfParentFile (blnAppendMode: after its
    ''' own pages; otherwise a new document). Blank or missing entries are skipped. With
    ''' CreateNewOutputFileIfExisted an existing output gets a new, non-overwriting name. The
    ''' files of attachmentSources are embedded in the result. Returns True once it is saved.
    ''' </summary>
    Public Function CombinePdfs(blnAppendMode As Boolean, PdfFiles() As String, sourceFileNames() As String, attachmentSources() As String, ByRef pdfParentFile As String, CreateNewOutputFileIfExisted As Boolean, Optional ByRef strExistingAttachmentsOfPdf_folder As String = "", Optional ByRef ParentPdfPassword As String = "", Optional blnSkipDeleteOfOriginalFile As Boolean = False) As Boolean
10:     On Error GoTo L0

20:     Dim objTarget As PdfDocument = Nothing
30:     If blnAppendMode And My.Computer.FileSystem.FileExists(pdfParentFile) Then
40:         If Not mPDF.TryPasswordProtectedPDF(objTarget, pdfParentFile, ParentPdfPassword, False) Then Return False
        Else
50:         objTarget = New PdfDocument
        End If

60:     For Each strPdf As String In PdfFiles
70:         If Trim(strPdf) = "" Then Continue For
80:         If Not My.Computer.FileSystem.FileExists(strPdf) Then Continue For
            Dim objSource As PdfDocument = Nothing
            Dim strPassword As String = ""
90:         If mPDF.TryPasswordProtectedPDF(objSource, strPdf, strPassword, True) Then
100:            For Each pg As PdfPage In objSource.Pages.ToList()
110:                objTarget.Pages.AddClone(pg)
                Next
120:            objSource.Close()
            End If
        Next

130:    If objTarget.Pages.Count = 0 Then Return False

140:    If Not attachmentSources Is Nothing Then
150:        For Each strFile As String In attachmentSources
160:            If Trim(strFile) <> "" AndAlso My.Computer.FileSystem.FileExists(strFile) Then
170:                objTarget.EmbeddedFiles.Add(strFile)
                End If
            Next
        End If

180:    If CreateNewOutputFileIfExisted And My.Computer.FileSystem.FileExists(pdfParentFile) Then
190:        pdfParentFile = mFileHandling.GetFileNamePathWithoutOverwriting(pdfParentFile)
        End If
200:    objTarget.Save(pdfParentFile)
210:    objTarget.Close()
220:    Return True

L0:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDFMerger.CombinePdfs")
    End Function

    ''' <summary>
    ''' Embeds each existing file of strAttachments into strPdfFile and saves it in place. Returns
    ''' False when nothing was embedded.
    ''' </summary>
    Public Function EmbedAttachmentToExistingPdfFile(strPdfFile As String, strAttachments() As String, Optional strOpenPassword As String = "", Optional strReserved1 As String = "", Optional strReserved2 As String = "", Optional blnShowAttachmentsPanel As Boolean = False, Optional strReserved3 As String = "") As Boolean
10:     On Error GoTo L0

20:     If strAttachments Is Nothing OrElse strAttachments.Length = 0 Then Return False
30:     Dim objPdf As PdfDocument = Nothing
40:     If Not mPDF.TryPasswordProtectedPDF(objPdf, strPdfFile, strOpenPassword, False) Then Return False

50:     Dim intAdded As Integer = 0
60:     For Each strFile As String In strAttachments
70:         If Trim(strFile) <> "" AndAlso My.Computer.FileSystem.FileExists(strFile) Then
80:             objPdf.EmbeddedFiles.Add(strFile)
90:             intAdded += 1
            End If
        Next
100:    If intAdded = 0 Then
110:        objPdf.Close()
120:        Return False
        End If
130:    If blnShowAttachmentsPanel Then objPdf.PageMode = PdfPageMode.UseAttachments
140:    objPdf.Save(strPdfFile)
150:    objPdf.Close()
160:    Return True

L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDFMerger.EmbedAttachmentToExistingPdfFile")
    End Function

    ''' <summary>True when the user interface language of the machine is English.</summary>
    Public Function IsEnglishOS() As Boolean
        On Error GoTo L0
        Return System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "en" OrElse
               System.Globalization.CultureInfo.CurrentUICulture.Name = ""
L0:
        Return True
    End Function

End Module
