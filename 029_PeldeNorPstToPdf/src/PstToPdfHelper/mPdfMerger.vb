Namespace Global.PeldeNor.PstToPdfHelper

    ''' <summary>
    ''' The PDF steps after an email is converted (GemBox.Pdf): merging the emails' PDFs into one
    ''' with a bookmark per source, embedding attachment files, page numbers and footer, the
    ''' watermark and password of the templates in force (the PDF Converter's PdfManipulation2),
    ''' and the final names of the outputs.
    ''' </summary>
    Public Module mPdfMerger

        Private Const TMP_SUFFIX As String = ".tmp.pdf"

        ''' <summary>
        ''' strCommand: PDFs|source names|output|email-at-end|0|||, lists CRLF-joined and encoded
        ''' with EncodeFriendlyCommandParameter. The existing PDFs are merged in order into the
        ''' output, one bookmark each (the source name, else the file name). Returns the output
        ''' path, "" when there was nothing to merge.
        ''' </summary>
        Public Function PerformPDFMerger(ByVal strCommand As String) As String
            Dim arrFields() As String
            Dim arrFiles() As String
            Dim arrNames() As String
            Dim strOutput As String
            Dim intCount As Integer = 0
10:         On Error GoTo L0
20:         arrFields = Split(strCommand, "|")
30:         If UBound(arrFields) < 2 Then Return ""
40:         arrFiles = Split(DecodeFriendlyCommandParameter(arrFields(0)), vbCrLf)
50:         arrNames = Split(DecodeFriendlyCommandParameter(arrFields(1)), vbCrLf)
60:         strOutput = DecodeFriendlyCommandParameter(arrFields(2))
70:         If strOutput = "" Then Return ""
80:         Using objMerged As New GemBox.Pdf.PdfDocument()
90:             For i As Integer = 0 To UBound(arrFiles)
100:                If Trim(arrFiles(i)) = "" OrElse Not My.Computer.FileSystem.FileExists(Trim(arrFiles(i))) Then Continue For
110:                Using objSource As GemBox.Pdf.PdfDocument = GemBox.Pdf.PdfDocument.Load(Trim(arrFiles(i)))
120:                    Dim intFirst As Integer = objMerged.Pages.Count
130:                    For Each objPage As GemBox.Pdf.PdfPage In objSource.Pages
140:                        objMerged.Pages.AddClone(objPage)
150:                    Next
160:                    If objMerged.Pages.Count > intFirst Then
                            Dim strTitle As String = If(i <= UBound(arrNames) AndAlso Trim(arrNames(i)) <> "", Trim(arrNames(i)), mFileHandling.GetFileNameWithoutExtension(Trim(arrFiles(i))))
170:                        objMerged.Outlines.AddLast(strTitle).SetDestination(objMerged.Pages(intFirst), GemBox.Pdf.PdfDestinationViewType.FitPage)
180:                        intCount = intCount + 1
190:                    End If
200:                End Using
210:            Next
220:            If intCount = 0 Then Return ""
230:            If Not My.Computer.FileSystem.DirectoryExists(mFileHandling.fncGetFolderPath(strOutput)) Then My.Computer.FileSystem.CreateDirectory(mFileHandling.fncGetFolderPath(strOutput))
240:            objMerged.Save(strOutput)
250:        End Using
260:        Return strOutput
L0:
270:        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPdfMerger.PerformPDFMerger")
280:        Return ""
        End Function

        ''' <summary>Embeds the existing files into the PDF as file attachments. True when the PDF was saved.</summary>
        Public Function EmbedAttachmentToExistingPdfFile(ByVal strPdfFile As String, ByVal strAttachments() As String, Optional ByVal strDescription As String = "", Optional ByVal intEmails As Integer = 0, Optional ByVal strAttachmentsCount As String = "") As Boolean
            Dim intAdded As Integer = 0
10:         On Error GoTo L0
20:         If strPdfFile = "" OrElse Not My.Computer.FileSystem.FileExists(strPdfFile) OrElse strAttachments Is Nothing Then Return False
30:         Using objDoc As GemBox.Pdf.PdfDocument = GemBox.Pdf.PdfDocument.Load(strPdfFile)
40:             For Each strFile As String In strAttachments
50:                 strFile = Trim(fNZ(strFile, VariantType.String))
60:                 If strFile <> "" AndAlso My.Computer.FileSystem.FileExists(strFile) Then
70:                     objDoc.EmbeddedFiles.Add(strFile)
80:                     intAdded = intAdded + 1
90:                 End If
100:            Next
110:            If intAdded = 0 Then Return False
120:            objDoc.Save()
130:        End Using
140:        Return True
L0:
150:        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPdfMerger.EmbedAttachmentToExistingPdfFile")
160:        Return False
        End Function

        ''' <summary>
        ''' Embeds into the PDF the attachments of the folder that were not converted to PDF: the
        ''' files Word cannot read (archives, emails, unknown types). ExtLst.txt is left out.
        ''' </summary>
        Public Sub EmbedUnsupportedAttachmentsToPdf(ByVal strAttachmentsTempFolderPath As String, ByVal OriginDestinationFile As String)
            Dim lstFiles As New List(Of String)
10:         On Error GoTo L0
20:         If strAttachmentsTempFolderPath = "" OrElse Not My.Computer.FileSystem.DirectoryExists(strAttachmentsTempFolderPath) Then Exit Sub
30:         For Each strFile As String In System.IO.Directory.GetFiles(strAttachmentsTempFolderPath)
40:             If mFileHandling.fncGetFileName(strFile) = "ExtLst.txt" Then Continue For
50:             If Not IsSupportedSourceFileFormat(strFile) OrElse IsExemptedFileFormat(strFile) Then lstFiles.Add(strFile)
60:         Next
70:         If lstFiles.Count > 0 Then EmbedAttachmentToExistingPdfFile(OriginDestinationFile, lstFiles.ToArray())
80:         Exit Sub
L0:
90:         subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPdfMerger.EmbedUnsupportedAttachmentsToPdf")
        End Sub

        ''' <summary>
        ''' With "add page numbers" set, writes "Page n of N" at the foot of every page, and the
        ''' footer caption of the settings at the foot left when there is one.
        ''' </summary>
        Public Sub AddPageNumberAndFooterCaption(ByVal strPdfFile As String)
            Dim intTotal As Integer
10:         On Error GoTo L0
20:         If objGlobalSettings Is Nothing OrElse strPdfFile = "" OrElse Not My.Computer.FileSystem.FileExists(strPdfFile) Then Exit Sub
30:         If objGlobalSettings.intAddPageNumbers = 0 AndAlso Trim(objGlobalSettings.strFooterCaption) = "" Then Exit Sub
40:         Using objDoc As GemBox.Pdf.PdfDocument = GemBox.Pdf.PdfDocument.Load(strPdfFile)
50:             intTotal = objDoc.Pages.Count
60:             For i As Integer = 0 To intTotal - 1
70:                 Dim objPage As GemBox.Pdf.PdfPage = objDoc.Pages(i)
80:                 If objGlobalSettings.intAddPageNumbers <> 0 Then
90:                     Using objText As New GemBox.Pdf.Content.PdfFormattedText()
100:                        objText.FontSize = 9
110:                        objText.Append("Page " & (i + 1) & " of " & intTotal)
120:                        objPage.Content.DrawText(objText, New GemBox.Pdf.Content.PdfPoint(objPage.CropBox.Width - objText.Width - 36, 20))
130:                    End Using
140:                End If
150:                If Trim(objGlobalSettings.strFooterCaption) <> "" Then
160:                    Using objText As New GemBox.Pdf.Content.PdfFormattedText()
170:                        objText.FontSize = 9
180:                        objText.Append(objGlobalSettings.strFooterCaption)
190:                        objPage.Content.DrawText(objText, New GemBox.Pdf.Content.PdfPoint(36, 20))
200:                    End Using
210:                End If
220:            Next
230:            objDoc.Save()
240:        End Using
250:        Exit Sub
L0:
260:        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPdfMerger.AddPageNumberAndFooterCaption")
        End Sub

        ''' <summary>
        ''' Stamps the watermark and applies the password of the templates in force
        ''' (InitializeWatermarkSecurity) to the PDF through a temp file &lt;name&gt;.tmp.pdf that then
        ''' replaces it (the temp file goes whatever blnDeleteTempFile says). Returns the PDF's path.
        ''' </summary>
        Public Function ProcessWatermarkPasswordAction(ByVal strPdfFile As String, Optional ByVal blnDeleteTempFile As Boolean = False) As String
            Dim strTemp As String
10:         On Error GoTo L0
20:         If strPdfFile = "" OrElse Not My.Computer.FileSystem.FileExists(strPdfFile) Then Return strPdfFile
30:         If Not IsWatermarkApplied() AndAlso Not IsPasswordApplied() Then Return strPdfFile
40:         strTemp = Left(strPdfFile, Len(strPdfFile) - Len(System.IO.Path.GetExtension(strPdfFile))) & TMP_SUFFIX
50:         If IsWatermarkApplied() Then
60:             Dim objDoc As New SelectPdf.PdfDocument(strPdfFile)
70:             If mGlobal.PDFWatermark.WatermarkType = mSecurityWatermark.enWatermarkType.Image Then
80:                 Call New PdfManipulation2().AddWatermarkImage(objDoc, mGlobal.PDFWatermark.WatermarkImagePath, mGlobal.PDFWatermark.watermarkFontOpacity)
90:             Else
100:                Call New PdfManipulation2().AddWatermarkText(objDoc, mGlobal.PDFWatermark.watermarkText, mGlobal.PDFWatermark.Font, If(mGlobal.PDFWatermark.watermarkFontSize > 0, mGlobal.PDFWatermark.watermarkFontSize, 48), mGlobal.PDFWatermark.watermarkFontColor, mGlobal.PDFWatermark.watermarkFontOpacity)
110:            End If
120:            objDoc.Save(strTemp)
130:            objDoc.Close()
140:        Else
150:            System.IO.File.Copy(strPdfFile, strTemp, True)
160:        End If
170:        If IsPasswordApplied() Then
180:            Dim strSecured As String = strTemp & ".sec.pdf"
190:            Call New PdfManipulation2().SetSecurityPasswords(strTemp, strSecured, mGlobal.PDFSecurity)
200:            If My.Computer.FileSystem.FileExists(strSecured) Then System.IO.File.Copy(strSecured, strTemp, True) : System.IO.File.Delete(strSecured)
210:        End If
220:        System.IO.File.Copy(strTemp, strPdfFile, True)
230:        System.IO.File.Delete(strTemp)
235:        Return strPdfFile
L0:
240:        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPdfMerger.ProcessWatermarkPasswordAction")
250:        Return strPdfFile
        End Function

        ''' <summary>
        ''' Gives a &lt;name&gt;.tmp.pdf its final name &lt;name&gt;.pdf (replacing the unmarked PDF
        ''' it was made from). Other paths come back as they are.
        ''' </summary>
        Public Function RenameOutputTmpToPdf(ByVal strTempPath As String) As String
            Dim strFinal As String
10:         On Error GoTo L0
20:         If strTempPath = "" OrElse Not strTempPath.EndsWith(TMP_SUFFIX, StringComparison.OrdinalIgnoreCase) Then Return strTempPath
30:         If Not My.Computer.FileSystem.FileExists(strTempPath) Then Return strTempPath
40:         strFinal = Left(strTempPath, Len(strTempPath) - Len(TMP_SUFFIX)) & ".pdf"
50:         If My.Computer.FileSystem.FileExists(strFinal) Then System.IO.File.Delete(strFinal)
60:         System.IO.File.Move(strTempPath, strFinal)
70:         Return strFinal
L0:
80:         subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPdfMerger.RenameOutputTmpToPdf")
90:         Return strTempPath
        End Function

        ''' <summary>Copies the attachment files into the folder (created), each name led by strPrefix.</summary>
        Public Function CopyAttachmentsToDestinationFolder(ByVal strDestinationFolder As String, ByVal strAttachments() As String, Optional ByVal strPrefix As String = "") As Boolean
            Dim strTarget As String
10:         On Error GoTo L0
20:         If strAttachments Is Nothing Then Return False
30:         If Not My.Computer.FileSystem.DirectoryExists(strDestinationFolder) Then My.Computer.FileSystem.CreateDirectory(strDestinationFolder)
40:         For Each strFile As String In strAttachments
50:             If Trim(fNZ(strFile, VariantType.String)) = "" OrElse Not My.Computer.FileSystem.FileExists(strFile) Then Continue For
60:             strTarget = mFileHandling.fncClearEndSlash(strDestinationFolder) & "\" & strPrefix & mFileHandling.fncGetFileName(strFile)
70:             System.IO.File.Copy(strFile, strTarget, True)
80:         Next
90:         Return True
L0:
100:        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPdfMerger.CopyAttachmentsToDestinationFolder")
110:        Return False
        End Function

    End Module

End Namespace
