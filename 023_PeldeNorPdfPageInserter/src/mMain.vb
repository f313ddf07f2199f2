' Converts selected documents, and the files inside zip, msg and eml containers, into PDF pages
' and merges them into an existing PDF. Main prepares the shared PDFParameters and
' objGlobalSettings, starts the session in mRedemption, shows fMain modally and ends with subEnd,
' which releases module state and shuts down mExcelAutomation, mPowerPointAutomation and
' mWordAutomation. ProcessFileForConversion stores a temporary output path and, for containers, an
' extraction folder on each cFileInfo in PDFParameters.dicFiles. ToPDFAppend reads those values on
' a BackgroundWorker and turns each entry into PDFs through FileToPDF and FolderToPDF. It then
' merges them with PerformPDFMerger, adds footers and the watermark or password, and deletes the
' temporary folders.
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Windows.Forms.ListView
Imports System.IO
Imports System.Reflection
Imports PeldeNor.FileToPDFHelper
Imports PeldeNor.FileToPDFHelper.mFileExtension

''' <summary>
''' Public members of this module are visible across the project; the form references and
''' objUISettings held here are cleared by subEnd, so code still running after subEnd sees Nothing.
''' </summary>
Public Module mMain
    ''' <summary>
    ''' Kept at module level so other code can reach the progress form; subEnd sets it to Nothing.
    ''' </summary>
    Public frmOutlookAlert As frmProgress = Nothing
    ''' <summary>
    ''' Holds the main form only while Main shows it modally; Main resets it to Nothing as soon as
    ''' ShowDialog returns.
    ''' </summary>
    Public frmMain As fMain = Nothing
    ''' <summary>
    ''' Created when the module is first used and released in subEnd, so it must not be touched
    ''' after shutdown.
    ''' </summary>
    Public objUISettings As New cUISettings
    Public ProcessedPDFFiles As String = ""
    ''' <summary>
    ''' Tears down shared state at exit. Statements run in the order written, not in the order of
    ''' their labels, so subShutdownRdoSession runs while objRdoSession still holds its value, and
    ''' only afterwards are RedemptionLoaded and objRdoSession cleared. Both branches of Main finish
    ''' here, including the one that only offered the other setup.
    ''' </summary>
    Public Sub subEnd()
10:     On Error GoTo ErrorHandler
20:     frmMain = Nothing
30:     frmOutlookAlert = Nothing
40:     objGlobalSettings = Nothing
50:     objUISettings = Nothing
70:     mRedemption.subShutdownRdoSession()
60:     mRedemption.RedemptionLoaded = Nothing
80:     mRedemption.objRdoSession = Nothing
90:     mExcelAutomation.ShutdownExcel()
100:    mPowerPointAutomation.ShutdownPowerPoint()
110:    mWordAutomation.ShutdownWord()
120:    Exit Sub
' Any failure stops the rest of the teardown; for example, if ShutdownExcel raises,
' ShutdownPowerPoint and ShutdownWord are not reached. The error is passed on with its
' description, number and Erl value.
ErrorHandler:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.subEnd")
    End Sub

    ''' <summary>
    ''' STAThread puts the main thread in a single-threaded apartment, which Windows Forms dialogs
    ''' and COM automation on that thread require. When the process is 64-bit but IsOutlook64Bit is
    ''' False, Main only shows the message and may open the download page, and no PDF state is
    ''' built. Otherwise it sets PdfReader.unethicalreading so iTextSharp opens PDFs carrying
    ''' owner-password restrictions. It then creates fresh dicFiles, watermark and security
    ''' structures and reads settings before starting the session. It also calls subMarkItem(False)
    ''' when no license XML is stored and blocks on fMain until it closes.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
10:     On Error GoTo ErrorHandler
20:     Application.EnableVisualStyles()
30:     mRedemption.Bit64App = IsOutlook64Bit()

40:     If IsCurrentAppRunningIn64Bit() And Not mRedemption.Bit64App Then
50:         Dim res1 = MsgBox("It seems like you have installed the wrong setup. As you have 32-bit Office installed, you should also install the 32-bit setup of PDF Page Inserter." & vbNewLine & "Do you want to download the 32-bit setup instead?", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, "PDF Page Inserter")
60:         If res1 = MsgBoxResult.Ok Then
70:             Dim link = "https://downloads.example/pdf-page-inserter/download-setup/"
80:             ExecuteShell(link)
90:         End If
100:    Else
110:        iTextSharp.text.pdf.PdfReader.unethicalreading = True
120:        PDFParameters.dicFiles = New Dictionary(Of String, cFileInfo)
130:        PDFParameters.PDFWatermark = New sPDFWatermark
140:        PDFParameters.PDFSecurity = New sPDFSecurity

150:        objGlobalSettings = New cSettings
160:        objGlobalSettings.ReadSettings()

            'Start Redemption
170:        mRedemption.StartRdoSession()

            'License Info
180:        If objGlobalSettings.strLicenseXML = "" Then
190:            subMarkItem(False)
200:        End If
210:        subGetLicense()
220:        frmMain = New fMain()
230:        frmMain.ShowDialog()
240:        frmMain = Nothing
250:    End If
260:    Call subEnd()
270:    Exit Sub
' Errors in Main are logged here and the routine ends, so subEnd is not reached on this path and
' Main does not shut the automation modules down.
ErrorHandler:
280:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.Main")
    End Sub
    ''' <summary>
    ''' Lists the files directly inside a folder, leaving out strSourceFile through a
    ''' case-insensitive path comparison done with LCase. intTotalAttachments receives the count of
    ''' every file, the excluded one included. With a.pdf and b.docx present and strSourceFile
    ''' pointing at A.PDF, the count is 2 and the result holds only the b.docx path. No As clause is
    ''' given, so the Split array comes back typed as Object. For a missing or empty folder, Split
    ''' of an empty string yields a one-element array holding an empty string, not an empty array.
    ''' </summary>
    Public Function GetAttachmentsInfo(strAttachmentFolderPath As String, Optional ByRef intTotalAttachments As Integer = 0, Optional strSourceFile As String = "")
10:     On Error GoTo ErrorHandler
20:     Dim strTotalFiles As String = ""
30:     Dim intDirectoryCount As Integer = 0
50:     If My.Computer.FileSystem.DirectoryExists(strAttachmentFolderPath) Then
60:         Dim dInfo As DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strAttachmentFolderPath)
70:         If dInfo IsNot Nothing Then
80:             intDirectoryCount = dInfo.GetFiles().Count
90:             For Each fInfo In dInfo.GetFiles()
100:                If LCase(fInfo.FullName) <> LCase(strSourceFile) Then
110:                    If strTotalFiles = "" Then
120:                        strTotalFiles = fInfo.FullName
130:                    Else
140:                        strTotalFiles = strTotalFiles & vbNewLine & fInfo.FullName
150:                    End If
160:                End If
170:            Next
180:        End If
190:    End If
200:    intTotalAttachments = intDirectoryCount
210:    Return Split(strTotalFiles, vbNewLine)
' After logging, the function returns Nothing instead of an array, which differs from the
' one-empty-element result of the normal empty case.
ErrorHandler:
230:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.GetAttachmentsInfo")
    End Function
    ''' <summary>
    ''' Walks the folder like GetAttachmentsInfo but returns a newline-joined string, or an empty
    ''' string when nothing qualifies. Files named exactly ExtLst.txt, and files whose names contain
    ''' Untitled Attachment, are left out of the string, yet intTotalAttachments still counts them.
    ''' A folder holding ExtLst.txt and report.docx gives a count of 2 and a string with only the
    ''' report.docx path.
    ''' </summary>
    Public Function GetAttachmentsInfoString(strAttachmentFolderPath As String, Optional ByRef intTotalAttachments As Integer = 0) As String
10:     On Error GoTo ErrorHandler
20:     Dim strTotalFiles As String = ""
30:     Dim intDirectoryCount As Integer = 0
50:     If My.Computer.FileSystem.DirectoryExists(strAttachmentFolderPath) Then
60:         Dim dInfo As DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strAttachmentFolderPath)
70:         If dInfo IsNot Nothing Then
80:             intDirectoryCount = dInfo.GetFiles().Count
90:             For Each fInfo In dInfo.GetFiles()
100:                If fInfo.Name <> "ExtLst.txt" Then
110:                    If InStr(fInfo.Name, "Untitled Attachment") = 0 Then
120:                        If strTotalFiles = "" Then
130:                            strTotalFiles = fInfo.FullName
140:                        Else
150:                            strTotalFiles = strTotalFiles & vbNewLine & fInfo.FullName
160:                        End If
170:                    End If
180:                End If
190:            Next
200:        End If
210:    End If
220:    intTotalAttachments = intDirectoryCount
230:    Return strTotalFiles
' On error the logged call falls through to End Function, so the result is Nothing rather than an
' empty string.
ErrorHandler:
250:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.GetAttachmentsInfoString")
    End Function
    ''' <summary>
    ''' Prepares every entry in PDFParameters.dicFiles for ToPDFAppend. Each cFileInfo gets
    ''' OutputFile as a .pdf.tmp path in the folder of strOutputFile. Msg and eml files are flagged
    ''' IsMsgEml and, like zip files, are unpacked by ExtractFilesFrom_ZIP_MSG_EML2 into a temporary
    ''' folder stored as AttachmentsFolder. When extraction hands back a file path through PDFFile,
    ''' SourceFile is replaced by it, and that is the path ToPDFAppend later converts. strOutputFile
    ''' is reassigned inside the loop, so from the second entry on the base name comes from the
    ''' previous entry's .pdf.tmp path. PDFExportMode is reset to None before any extraction.
    ''' </summary>
    Public Sub ProcessFileForConversion(strOutputFile As String)
10:     On Error GoTo ErrorHandler
20:     Dim PDFFile As String = ""
30:     Dim blnNeedExtract As Boolean
40:     Dim strPDFFileName As String = ""
50:     Dim strPDFFolder As String = ""
70:     strPDFFolder = fncGetFolderPath(strOutputFile)
80:     PDFParameters.PDFExportMode = enPDFExportMode.None
90:     For Each strFilePath In PDFParameters.dicFiles.Keys
100:        blnNeedExtract = False
110:        PDFFile = ""
120:        strPDFFileName = GetFileNameWithoutExtension(strOutputFile)
130:        strOutputFile = fncClearEndSlash(strPDFFolder) & "\" & strPDFFileName & ".pdf.tmp"
140:        Dim objFileInfoClass = PDFParameters.dicFiles(strFilePath)
150:        If IsMsgFile(strFilePath) Or IsEmlFile(strFilePath) Then
160:            objFileInfoClass.IsMsgEml = True
170:            blnNeedExtract = True
180:        End If
190:        If IsZipFile(strFilePath) Then
200:            blnNeedExtract = True
210:        End If
220:        objFileInfoClass.OutputFile = strOutputFile
230:        If blnNeedExtract Then
240:            objFileInfoClass.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML2(strFilePath, PDFFile, PDFParameters.PDFExportMode)
250:            If PDFFile <> "" Then
260:                objFileInfoClass.SourceFile = PDFFile
270:            End If
280:        End If
290:    Next
300:    Exit Sub
' The loop stops at the failing entry, so later entries keep whatever OutputFile, SourceFile and
' AttachmentsFolder values they had before.
ErrorHandler:
310:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.ProcessFileForConversion")
    End Sub
#Region "File to PDF"
    ''' <summary>
    ''' Converts one file to PDF and returns the path actually written. Spreadsheet, presentation
    ''' and image sources go to mExcelAutomation, mPowerPointAutomation and mExportToWordApp. Other
    ''' supported formats not marked Word-unfriendly go to mWordAutomation, with paper size,
    ''' orientation and optimisation taken from objGlobalSettings. A Word-unfriendly file is handled
    ''' only when its extension is pdf: it is copied, and the returned path gets the .PASSWORD
    ''' suffix that ToPDFAppend also adds to its target. A missing or unsupported source returns
    ''' PDFFile unchanged. An existing target gets a random suffix, e.g. C:\t\Sample.pdf may become
    ''' C:\t\Sample_48213.pdf, with six digits on the pdf branch.
    ''' </summary>
    Public Function FileToPDF(strSourceFile As String, PDFFile As String, Optional blnSingleMode As Boolean = True) As String
10:     On Error GoTo ErrorHandler
20:     Dim outputFile As String
30:     outputFile = PDFFile
40:     Dim strFileName30Char = fncGetFileName(strSourceFile)
50:     If My.Computer.FileSystem.FileExists(strSourceFile) Then
60:         If mFileFormats.IsSupportedSourceFileFormat(strFileName30Char) Then
70:             If Not mFileFormats.IsWordUnfriendlyFileFormat(strFileName30Char) Then
80:                 If My.Computer.FileSystem.FileExists(outputFile) Then
90:                     outputFile = GetFilePathWithoutExtension(outputFile) & "_" & GetRandom(11111, 99999) & ".pdf"
100:                End If
110:                If mFileFormats.IsExcelDocs(strFileName30Char) Then
120:                    outputFile = mExcelAutomation.fncConvertExcelDocumentsToPDF(strSourceFile, outputFile, blnSingleMode, objGlobalSettings.intPaperSize, objGlobalSettings.intPaperOrientation, objGlobalSettings.intPDFOptimizedFor)
130:                ElseIf mFileFormats.IsPowerPointDocs(strFileName30Char) Then
140:                    outputFile = mPowerPointAutomation.fncConvertPowerPointDocumentsToPDF(strSourceFile, outputFile, blnSingleMode)
150:                ElseIf mFileFormats.IsImageDocs(strFileName30Char) Then
160:                    outputFile = mExportToWordApp.fncConvertImageToPDF(strFileName30Char, strSourceFile, outputFile)
170:                Else
                    'Remove all Macros from RTF files before converting it into Pdf
310:                    outputFile = mWordAutomation.fncConvertRTF2WordDocuments(strSourceFile, outputFile, blnSingleMode, objGlobalSettings.intPaperSize, objGlobalSettings.intPaperOrientation, 0, 0, objGlobalSettings.intPDFOptimizedFor)
320:                End If
330:            ElseIf LCase(GetExtensionNameWithoutDotFromFileName(strFileName30Char)) = "pdf" Then
340:                If My.Computer.FileSystem.FileExists(outputFile) Then
350:                    outputFile = GetFilePathWithoutExtension(outputFile) & "_" & GetRandom(111111, 999999) & ".pdf"
360:                End If
370:                On Error Resume Next
380:                My.Computer.FileSystem.CopyFile(strSourceFile, outputFile)
390:                If Err.Number <> 0 Then
400:                    outputFile = ""
410:                End If
420:                Call Err.Clear()
430:                outputFile = outputFile & ".PASSWORD"
440:            End If
450:        End If
460:    End If
470:    Return outputFile
480:    Exit Function
' Errors are logged and Nothing is returned; callers that compare the result with an empty string
' treat Nothing as empty, because VB string comparison equates the two.
ErrorHandler:
490:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.AttachmentsToPDF")
    End Function
    ''' <summary>
    ''' Merges the queued files into PDFParameters.ExistingPDFFile, which enters the merge list with
    ''' a .PASSWORD suffix. With one entry it converts or copies that file, runs FolderToPDF on its
    ''' AttachmentsFolder, and orders the pieces by objGlobalSettings.intInsertAt: 0 puts new pages
    ''' before the existing content, any other value after it. With 0, Sample.pdf plus folder result
    ''' X gives Sample.pdf, X, existing.PASSWORD, and the layer list ends in Original Content.
    ''' Several entries go through one loop with progress and cancellation, and unsupported files
    ''' are collected for embedding. After PerformPDFMerger succeeds it embeds attachments, adds
    ''' page numbers and footer, applies the watermark or password, then deletes the temporary
    ''' folders.
    ''' </summary>
    Public Sub ToPDFAppend(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
10:     On Error GoTo ErrorHandler
20:     Dim strMainFilePath As String
30:     Dim isZipOrMsgOrEml As Boolean
40:     Dim FileInfoClass As cFileInfo
50:     Dim strOutputPDFFile As String
60:     Dim outputPDFfilePassword As String
70:     Dim strPDFDestinationFolder As String = ""
90:     Dim strAttachmentPdf As String = ""
100:    Dim strSoruceFilesSimplePdf As String = ""
110:    Dim strAttachmentLayers As String = ""
120:    Dim strTempFolder As String = ""
130:    Dim strActionTaskMessage As String = ""
140:    Dim strFileNameOnly As String = ""
150:    Dim strEmailSubjectForAttachContentsFile As String = ""

160:    strOutputPDFFile = PDFParameters.ExistingPDFFile
170:    outputPDFfilePassword = strOutputPDFFile & ".PASSWORD"
180:    If PDFParameters.dicFiles.Count = 1 Then
190:        strMainFilePath = PDFParameters.dicFiles.First.Key
200:        FileInfoClass = PDFParameters.dicFiles(strMainFilePath)
210:        isZipOrMsgOrEml = IsZipFile(strMainFilePath)

220:        If Not isZipOrMsgOrEml Then 'Not a zip file
230:            If mFileFormats.IsSupportedSourceFileFormat(strMainFilePath) Then
240:                If Not mFileFormats.IsPdfFile(strMainFilePath) Then
250:                    strTempFolder = GetTempSubFolder()
260:                    strAttachmentPdf = fncClearEndSlash(strTempFolder) & "\Sample.pdf"
270:                    strFileNameOnly = fncGetFileName(strMainFilePath)
280:                    strAttachmentPdf = FileToPDF(strMainFilePath, strAttachmentPdf, True) 'Convert to Pdf
290:                Else
300:                    strAttachmentPdf = CopyFileToTempFolder(strMainFilePath)
310:                End If

320:                strEmailSubjectForAttachContentsFile = fncGetFileName(strMainFilePath)
330:                If FileInfoClass.IsMsg = True Then
340:                    strEmailSubjectForAttachContentsFile = GetFileNameWithoutExtension(strEmailSubjectForAttachContentsFile) & ".msg"
350:                ElseIf FileInfoClass.IsEml = True Then
360:                    strEmailSubjectForAttachContentsFile = GetFileNameWithoutExtension(strEmailSubjectForAttachContentsFile) & ".eml"
370:                End If
380:                PrintFileNameinFooter(strAttachmentPdf, strEmailSubjectForAttachContentsFile)

390:                If strAttachmentLayers = "" Then
400:                    strAttachmentLayers = strEmailSubjectForAttachContentsFile
410:                Else
420:                    strAttachmentLayers = strAttachmentLayers & vbNewLine & strEmailSubjectForAttachContentsFile
430:                End If
440:            Else
460:                Dim arryFileNames() As String = Split(strMainFilePath, vbNewLine)
470:                EmbedAttachmentToExistingPdfFile(strOutputPDFFile, arryFileNames, "", 1, "")
480:            End If
490:        End If

500:        If FileInfoClass.AttachmentsFolder <> "" Then
510:            strSoruceFilesSimplePdf = FolderToPDF(BackgroundWorker1, e, FileInfoClass.AttachmentsFolder, False, strPDFDestinationFolder, "", isZipOrMsgOrEml, , , strAttachmentLayers, strFileNameOnly)
520:        End If

530:        If strAttachmentPdf <> "" Then
540:            If objGlobalSettings.intInsertAt = 0 Then
550:                If strSoruceFilesSimplePdf <> "" Then
560:                    strSoruceFilesSimplePdf = strAttachmentPdf & vbNewLine & strSoruceFilesSimplePdf & vbNewLine & outputPDFfilePassword
570:                Else
580:                    strSoruceFilesSimplePdf = strAttachmentPdf & vbNewLine & outputPDFfilePassword
590:                End If
600:            Else
610:                If strSoruceFilesSimplePdf <> "" Then
620:                    strSoruceFilesSimplePdf = outputPDFfilePassword & vbNewLine & strAttachmentPdf & vbNewLine & strSoruceFilesSimplePdf
630:                Else
640:                    strSoruceFilesSimplePdf = outputPDFfilePassword & vbNewLine & strAttachmentPdf
650:                End If
660:            End If
670:        Else
680:            If objGlobalSettings.intInsertAt = 0 Then
690:                If strSoruceFilesSimplePdf <> "" Then
700:                    strSoruceFilesSimplePdf = strSoruceFilesSimplePdf & vbNewLine & outputPDFfilePassword
710:                Else
720:                    strSoruceFilesSimplePdf = outputPDFfilePassword
730:                End If
740:            Else
750:                If strSoruceFilesSimplePdf <> "" Then
760:                    strSoruceFilesSimplePdf = outputPDFfilePassword & vbNewLine & strSoruceFilesSimplePdf
770:                Else
780:                    strSoruceFilesSimplePdf = outputPDFfilePassword
790:                End If
800:            End If
810:        End If

820:        If strAttachmentLayers = "" Then
830:            strAttachmentLayers = "Original Content"
840:        Else
850:            If objGlobalSettings.intInsertAt = 0 Then
860:                strAttachmentLayers = strAttachmentLayers & vbNewLine & "Original Content"
870:            Else
880:                strAttachmentLayers = "Original Content" & vbNewLine & strAttachmentLayers
890:            End If
900:        End If

910:        Dim arryFiles() As String = Split(strSoruceFilesSimplePdf, vbNewLine)
920:        If PerformPDFMerger(arryFiles, strAttachmentLayers, strOutputPDFFile, True, False) Then
930:            If FileInfoClass.AttachmentsFolder <> "" Then
940:                EmbedUnsupportedAttachmentsToPdf(FileInfoClass.AttachmentsFolder, strOutputPDFFile)
950:            End If
960:            AddPageNumberAndFooterCaption(strOutputPDFFile, PDFParameters)

970:            strOutputPDFFile = ProcessWatermarkPasswordAction(strOutputPDFFile, False)
980:        End If

990:        If strTempFolder <> "" Then
                'Delete Temp Folder
1000:           My.Computer.FileSystem.DeleteDirectory(strTempFolder, FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
1010:       End If

1020:       If FileInfoClass.AttachmentsFolder <> "" Then
                'Temp
1030:           My.Computer.FileSystem.DeleteDirectory(FileInfoClass.AttachmentsFolder, FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
1040:       End If
1050:   Else  'More than 1 files
1060:       Dim intTotalFileCount As Integer = 0
1070:       Dim strAttachmentsFolderResult As String = ""
1080:       Dim strAttachmentFolder As String = ""
1090:       Dim strUnsupportedFileFormats As String = ""
1100:       For Each FileInfoClass In PDFParameters.dicFiles.Values
1110:           strFileNameOnly = ""
1120:           strAttachmentsFolderResult = ""
1130:           intTotalFileCount = intTotalFileCount + 1
1140:           If BackgroundWorker1.CancellationPending Then
1150:               e.Cancel = True
1160:               Exit For
1170:           End If

1180:           strMainFilePath = FileInfoClass.SourceFile
1190:           strAttachmentPdf = FileInfoClass.OutputFile

1200:           strEmailSubjectForAttachContentsFile = fncGetFileName(strMainFilePath)
1210:           If FileInfoClass.IsMsg Then
1220:               strEmailSubjectForAttachContentsFile = GetFileNameWithoutExtension(strEmailSubjectForAttachContentsFile) & ".msg"
1230:           ElseIf FileInfoClass.IsEml Then
1240:               strEmailSubjectForAttachContentsFile = GetFileNameWithoutExtension(strEmailSubjectForAttachContentsFile) & ".eml"
1250:           End If

1260:           strActionTaskMessage = "Appending File : " & intTotalFileCount & "/" & PDFParameters.dicFiles.Count & " (" & GetFileName30characters(DecodeWindowFileName(strEmailSubjectForAttachContentsFile)) & ")"
1270:           BackgroundWorker1.ReportProgress(intTotalFileCount, New mFileHandling.ControlWithText(strActionTaskMessage, PDFParameters.dicFiles.Count, False))

1280:           isZipOrMsgOrEml = IsZipFile(strMainFilePath)
1290:           If Not isZipOrMsgOrEml Then 'Not a zip file
1300:               If Not mFileFormats.IsPdfFile(strMainFilePath) Then 'Not a Pdf File
1310:                   strFileNameOnly = fncGetFileName(strMainFilePath)
1320:                   If mFileFormats.IsSupportedSourceFileFormat(strMainFilePath) Then
1330:                       strAttachmentPdf = FileToPDF(strMainFilePath, strAttachmentPdf, False) 'Convert to Pdf
1340:                   Else
                            'Save Unsupported file format
1350:                       If strUnsupportedFileFormats = "" Then
1360:                           strUnsupportedFileFormats = strMainFilePath
1370:                       Else
1380:                           strUnsupportedFileFormats = strUnsupportedFileFormats & vbNewLine & strMainFilePath
1390:                       End If
1400:                       strAttachmentPdf = ""
1410:                   End If
1420:               Else
1430:                   strAttachmentPdf = CopyFileToTempFolder(strMainFilePath)
1440:               End If

1450:               PrintFileNameinFooter(strAttachmentPdf, strEmailSubjectForAttachContentsFile)
1460:               If strAttachmentLayers = "" Then
1470:                   strAttachmentLayers = strEmailSubjectForAttachContentsFile
1480:               Else
1490:                   strAttachmentLayers = strAttachmentLayers & vbNewLine & strEmailSubjectForAttachContentsFile
1500:               End If
1510:           Else
1520:               strAttachmentPdf = ""
1530:           End If

1540:           If FileInfoClass.AttachmentsFolder <> "" Then
1550:               If strAttachmentFolder = "" Then
1560:                   strAttachmentFolder = FileInfoClass.AttachmentsFolder
1570:               Else
1580:                   strAttachmentFolder = strAttachmentFolder & vbNewLine & FileInfoClass.AttachmentsFolder
1590:               End If
1600:               strAttachmentsFolderResult = FolderToPDF(BackgroundWorker1, e, FileInfoClass.AttachmentsFolder, False, strPDFDestinationFolder, "", isZipOrMsgOrEml, , , strAttachmentLayers, strFileNameOnly)
1610:           End If

1620:           If strAttachmentPdf <> "" Then
1630:               If strSoruceFilesSimplePdf = "" Then
1640:                   strSoruceFilesSimplePdf = strAttachmentPdf
1650:               Else
1660:                   strSoruceFilesSimplePdf = strSoruceFilesSimplePdf & vbNewLine & strAttachmentPdf
1670:               End If
1680:           End If

1690:           If strAttachmentsFolderResult <> "" Then
1700:               If strSoruceFilesSimplePdf = "" Then
1710:                   strSoruceFilesSimplePdf = strAttachmentsFolderResult
1720:               Else
1730:                   strSoruceFilesSimplePdf = strSoruceFilesSimplePdf & vbNewLine & strAttachmentsFolderResult
1740:               End If
1750:           End If
1770:       Next

1780:       If strSoruceFilesSimplePdf = "" Then
1790:           strSoruceFilesSimplePdf = outputPDFfilePassword
1800:       Else
1810:           If objGlobalSettings.intInsertAt = 0 Then
1820:               strSoruceFilesSimplePdf = strSoruceFilesSimplePdf & vbNewLine & outputPDFfilePassword
1830:           Else
1840:               strSoruceFilesSimplePdf = outputPDFfilePassword & vbNewLine & strSoruceFilesSimplePdf
1850:           End If
1860:       End If

1870:       If strAttachmentLayers = "" Then
1880:           strAttachmentLayers = "Original Content"
1890:       Else
1900:           If objGlobalSettings.intInsertAt = 0 Then
1910:               strAttachmentLayers = strAttachmentLayers & vbNewLine & "Original Content"
1920:           Else
1930:               strAttachmentLayers = "Original Content" & vbNewLine & strAttachmentLayers
1940:           End If
1950:       End If

1960:       Dim arryFiles() As String = Split(strSoruceFilesSimplePdf, vbNewLine)

1970:       If strOutputPDFFile <> "" Then
1980:           If PerformPDFMerger(arryFiles, strAttachmentLayers, strOutputPDFFile, True, False) Then
1990:               If strAttachmentFolder <> "" Then
2000:                   Dim arrAttachmentFolder() As String = Split(strAttachmentFolder, vbNewLine)
2010:                   For Each strFolder As String In arrAttachmentFolder
2020:                       EmbedUnsupportedAttachmentsToPdf(strFolder, strOutputPDFFile)
2030:                   Next
2040:               End If

2050:               If strUnsupportedFileFormats <> "" Then
2060:                   Dim arrUnSupportedFileFormats() As String = Split(strUnsupportedFileFormats, vbNewLine)
2070:                   If Not My.Computer.FileSystem.FileExists(strOutputPDFFile) Then
2080:                       WriteCoverNotePdfPortfolio(strOutputPDFFile, "", arrUnSupportedFileFormats)
2090:                   End If
2100:                   EmbedAttachmentToExistingPdfFile(strOutputPDFFile, arrUnSupportedFileFormats, "", 1, "")
2110:               End If
2120:               AddPageNumberAndFooterCaption(strOutputPDFFile, PDFParameters)

2130:               strOutputPDFFile = ProcessWatermarkPasswordAction(strOutputPDFFile, False)
2140:               For Each FileInfoClass In PDFParameters.dicFiles.Values
2150:                   If FileInfoClass.AttachmentsFolder <> "" Then
                            'Temp
2160:                       My.Computer.FileSystem.DeleteDirectory(FileInfoClass.AttachmentsFolder, FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
2170:                   End If
2180:               Next
2190:               If Not e.Cancel Then
2200:                   If PDFParameters.OutputFolderPath <> "" Then
2210:                       If My.Computer.FileSystem.DirectoryExists(PDFParameters.OutputFolderPath) Then
2220:                           ExecuteShell(PDFParameters.OutputFolderPath)
2230:                       End If
2240:                   End If
2250:               End If
2260:           End If
2270:       End If
2280:   End If
2290:   Exit Sub
' An error ends the routine where it stands, so temporary folders created before that point are
' not deleted and OutputFolderPath is not opened.
ErrorHandler:
2300:   Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.ToPDFAppend")
    End Sub
    ''' <summary>
    ''' Converts each supported file directly inside strSourceFolder to PDF. It either returns the
    ''' newline-joined PDF paths or, with blnOnePDF, merges them into strParentPDFfile. Without a
    ''' destination it writes into a PDF subfolder of the source, creating it when needed; the ByRef
    ''' strDestinationFolder is updated only when that folder is created here. A file whose name
    ''' matches strParentFileName, ignoring case, is skipped. Progress is reported for every file,
    ''' unsupported ones included, and a pending cancellation sets e.Cancel and stops the walk. Each
    ''' converted file gets its name printed in the footer and a layer name appended to the ByRef
    ''' strSourceFiles list. That name is prefixed with Attachment:, or with the parent name for zip
    ''' input.
    ''' </summary>
    Public Function FolderToPDF(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, strSourceFolder As String, blnOnePDF As Boolean, Optional ByRef strDestinationFolder As String = "", Optional strParentPDFfile As String = "", Optional blnZipFile As Boolean = False, Optional blnAttachToEmail As Boolean = False, Optional blnAppendToExistingPDFFile As Boolean = False, Optional ByRef strSourceFiles As String = "", Optional strParentFileName As String = "") As String
10:     On Error GoTo ErrorHandler
50:     Dim strPDFFile As String = ""
60:     Dim strPDFFiles As String = ""
70:     Dim strTargetPDFFile As String = ""
80:     Dim strAttachmentOnlyFiles As String = ""
90:     Dim blnAppendToExistingPDF As Boolean = False
100:    Dim fileNameAndFilePath As String = ""
110:    Dim intFileCount As Long = 0
120:    Dim outputPDFfile As String = ""
130:    Dim strSourceFileNames As String = ""
140:    Dim blnOverwrite As Boolean = False
150:    Dim strDestinationFolder001 As String = strDestinationFolder
160:    Dim strFileNameWith100Char As String = ""
170:    Dim strSourceFileOnly As String = ""
180:    Dim strProgressPrefix As String = ""
190:    Dim strSourceFileNamesOnly As String = ""
200:    Dim intTotalFileCount As Integer
210:    Dim strFileName30Char As String
220:    Dim intTotalFileCountFile As Integer = 0
230:    If blnZipFile = False Then
240:        strFileNameWith100Char = "Attachment: "
250:        strProgressPrefix = "Attachments to Pdf: "
260:    Else
270:        If strParentFileName <> "" Then
280:            strFileNameWith100Char = strParentFileName & ": "
290:        Else
300:            strFileNameWith100Char = ""
310:        End If
320:        strProgressPrefix = "Zip to Pdf: "
330:    End If
340:    If My.Computer.FileSystem.DirectoryExists(strSourceFolder) Then
350:        Dim dInfo As DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strSourceFolder)
360:        If dInfo IsNot Nothing Then
370:            If strDestinationFolder001 = "" Then 'No PDF destination folder then
380:                strDestinationFolder001 = fncClearEndSlash(strSourceFolder) & "\" & "PDF"
390:                If Not My.Computer.FileSystem.DirectoryExists(strDestinationFolder001) Then
400:                    My.Computer.FileSystem.CreateDirectory(strDestinationFolder001)
410:                    strDestinationFolder = strDestinationFolder001
420:                End If
430:                blnOverwrite = True
440:            End If

450:            intFileCount = 0
460:            Dim aFiles() As FileInfo = dInfo.GetFiles()
470:            intTotalFileCountFile = aFiles.Count
480:            Dim blnSkipSameNameAttachmentFile As Boolean
490:            For Each fInfo In aFiles
500:                blnSkipSameNameAttachmentFile = False
510:                intTotalFileCount = intTotalFileCount + 1
520:                If BackgroundWorker1.CancellationPending Then
530:                    e.Cancel = True
540:                    Exit For
550:                End If

560:                strSourceFileNames = fInfo.FullName
740:                strSourceFileNamesOnly = fncGetFileName(strSourceFileNames)
750:                If IsMsgFile(fInfo.Name) Then
760:                    strSourceFileNamesOnly = GetFileNameWithoutExtension(strSourceFileNamesOnly) & ".msg"
770:                ElseIf IsEmlFile(fInfo.Name) Then
780:                    strSourceFileNamesOnly = GetFileNameWithoutExtension(strSourceFileNamesOnly) & ".eml"
790:                End If

570:                strFileName30Char = strProgressPrefix & intTotalFileCount & " of " & intTotalFileCountFile & " (" & GetFileName30characters(DecodeWindowFileName(strSourceFileNamesOnly)) & ")"
580:                BackgroundWorker1.ReportProgress(intTotalFileCount, New mFileHandling.ControlWithText(strFileName30Char, intTotalFileCountFile, True))

590:                outputPDFfile = fncClearEndSlash(strDestinationFolder001) & "\" & GetFileNameWithoutExtension(strSourceFileNames) & ".pdf.tmp"
600:                If mFileFormats.IsSupportedSourceFileFormat(strSourceFileNames) Then
610:                    If strParentFileName <> "" Then
620:                        If LCase(fInfo.Name) = LCase(strParentFileName) Then
630:                            blnSkipSameNameAttachmentFile = True
640:                        End If
650:                    End If

660:                    If Not blnSkipSameNameAttachmentFile Then
670:                        strPDFFile = FileToPDF(strSourceFileNames, outputPDFfile, False)
680:                        If strPDFFile <> "" Then
690:                            If strPDFFiles = "" Then
700:                                strPDFFiles = strPDFFile
710:                            Else
720:                                strPDFFiles = strPDFFiles & vbNewLine & strPDFFile
730:                            End If

800:                            If strSourceFileNamesOnly <> "" Then
810:                                PrintFileNameinFooter(strPDFFile, strSourceFileNamesOnly)
820:                                If strSourceFileOnly = "" Then
830:                                    strSourceFileOnly = strFileNameWith100Char & strSourceFileNamesOnly
840:                                Else
850:                                    strSourceFileOnly = strSourceFileOnly & vbNewLine & strFileNameWith100Char & strSourceFileNamesOnly
860:                                End If
870:                            End If
880:                            intFileCount = intFileCount + 1
890:                        End If
900:                    End If
920:                End If
930:            Next
940:        End If
950:        dInfo = Nothing
960:    End If
970:    If strSourceFileOnly <> "" Then
980:        If strSourceFiles = "" Then
990:            strSourceFiles = strSourceFileOnly
1000:       Else
1010:           strSourceFiles = strSourceFiles & vbNewLine & strSourceFileOnly
1020:       End If
1030:   End If

        ' In one-PDF mode, a copy of the parent file is made in the destination folder and placed
        ' first, e.g. C:\p\main.pdf with destination C:\src\PDF becomes C:\src\PDF\main.pdf at the
        ' head of the list. Split of an empty string still yields one element, so the Count test
        ' always passes. Whether a merge happens depends only on strParentPDFfile being non-empty,
        ' and the result of PerformPDFMerger is not checked.
        Dim strExistingPDFfile As String = ""
1040:   If blnOnePDF Then
1050:       If strParentPDFfile <> "" Then 'Append
1060:           If My.Computer.FileSystem.FileExists(strParentPDFfile) Then
1070:               strExistingPDFfile = fncGetFileName(strParentPDFfile)
1080:               Dim strTargetPDFfileCopy As String = ""
1090:               strTargetPDFfileCopy = fncClearEndSlash(strDestinationFolder001) & "\" & strExistingPDFfile
1100:               If SafeFileCopy(strParentPDFfile, strTargetPDFfileCopy) Then
1110:                   If strPDFFiles = "" Then
1120:                       strPDFFiles = strTargetPDFfileCopy
1130:                   Else
1140:                       strPDFFiles = strTargetPDFfileCopy & vbNewLine & strPDFFiles
1150:                   End If
1160:               End If
1170:           End If
1180:       End If

1190:       Dim arrPDFFiles() As String = Split(strPDFFiles, vbNewLine)
1200:       If arrPDFFiles.Count > 0 Then
1210:           blnAppendToExistingPDF = blnAppendToExistingPDFFile
1220:           strTargetPDFFile = strParentPDFfile
1230:           If strTargetPDFFile <> "" Then
1240:               PerformPDFMerger(arrPDFFiles, strSourceFiles, strTargetPDFFile, blnAppendToExistingPDF, False)
1250:               outputPDFfile = strTargetPDFFile
1260:           End If
1270:       End If
1280:   Else 'No one pdf file per folder
1290:       outputPDFfile = strPDFFiles
1300:   End If
1310:   Return outputPDFfile
' Errors are logged and Nothing is returned; any PDF subfolder and files already written stay on
' disk.
ErrorHandler:
1330:   Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.FolderToPDF")
    End Function

#End Region
#Region "HandleMsgZip"
    ''' <summary>
    ''' Unpacks a container into a new temporary subfolder and returns that folder without a
    ''' trailing slash. Zip files go to ExtractZipFile3; msg and eml files go to mWordAutomation,
    ''' whose returned file path comes back through strEmailHTMLFile. Any other file type creates no
    ''' folder and returns an empty string.
    ''' </summary>
    Public Function ExtractFilesFrom_ZIP_MSG_EML2(ByVal strSourceFile As String, Optional ByRef strEmailHTMLFile As String = "", Optional intPDFType As mGlobal.enPDFExportMode = mGlobal.enPDFExportMode.None, Optional intLocalPDFExportMode As mGlobal.enPDFExportMode = mGlobal.enPDFExportMode.None) As String
10:     On Error GoTo ErrorHandler
20:     Dim strOutputSubFolder As String = ""
30:     Dim intAttachmentFileCount As Integer = 0
        ' Cleared before the branches, so zip input and unrecognised types hand back an empty
        ' string, which ProcessFileForConversion reads as no replacement source file.
        strEmailHTMLFile = ""
40:     If IsZipFile(strSourceFile) Then
50:         strOutputSubFolder = fncClearEndSlash(GetTempSubFolder())
60:         ExtractZipFile3(strSourceFile, strOutputSubFolder, intPDFType, False, intLocalPDFExportMode)
120:    Else
130:        If IsMsgFile(strSourceFile) Then
140:            strOutputSubFolder = fncClearEndSlash(GetTempSubFolder())
150:            strEmailHTMLFile = mWordAutomation.ExtractMSGFile3(strSourceFile, strOutputSubFolder, intPDFType, False, 0, intLocalPDFExportMode)
170:        ElseIf IsEmlFile(strSourceFile) Then
180:            strOutputSubFolder = fncClearEndSlash(GetTempSubFolder())
190:            strEmailHTMLFile = mWordAutomation.ExtractEmlFile3(strSourceFile, strOutputSubFolder, intPDFType, False, 0, intLocalPDFExportMode)
210:        End If
220:    End If
230:    Return strOutputSubFolder
' On error the result is Nothing; ProcessFileForConversion stores that as AttachmentsFolder, and
' it compares equal to an empty string in later checks.
ErrorHandler:
250:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.ExtractFilesFrom_ZIP_MSG_EML2")
    End Function
#End Region
#Region "Initialize Watermark Security"
    ''' <summary>
    ''' Loads the default watermark and security profiles named in objGlobalSettings from the
    ''' templates folder, adding .wprofile or .sprofile to the stored name. A blank or space-only
    ''' name gives fresh default structures instead, and nothing changes once mLicense.IsTrialOver
    ''' is True. Both profiles are loaded before blnPasswordOrWatermarkAction is computed, because
    ''' IsPasswordProtectOrWatermarkRequired reads these same PDFWatermark and PDFSecurity values.
    ''' objGlobalSettings must already hold its settings when this runs.
    ''' </summary>
    Public Sub InitializeWatermarkSecurity()
10:     On Error GoTo ErrorHandler
20:     If mLicense.IsTrialOver = False Then
30:         Dim StrFullTemplatePath As String = ""
40:         If Trim(objGlobalSettings.DefaultTemplateWatermark1) <> "" Then
50:             StrFullTemplatePath = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateWatermark1 & ".wprofile"
60:             PDFWatermark = LoadTemplateWatermark(StrFullTemplatePath)
70:         Else
80:             PDFWatermark = New sPDFWatermark
90:         End If

100:        If Trim(objGlobalSettings.DefaultTemplateSecurity1) <> "" Then
110:            StrFullTemplatePath = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateSecurity1 & ".sprofile"
120:            PDFSecurity = LoadTemplateSecurity(StrFullTemplatePath)
130:        Else
140:            PDFSecurity = New sPDFSecurity
150:        End If

160:        blnPasswordOrWatermarkAction = IsPasswordProtectOrWatermarkRequired()
170:    End If
180:    Exit Sub
' A failure in either profile load skips the remaining steps, so blnPasswordOrWatermarkAction
' keeps its earlier value.
ErrorHandler:
190:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.InitializeWatermarkSecurity")
    End Sub
#End Region
#Region "IsPasswordProtectOrWatermarkRequired"
    ''' <summary>
    ''' True when a watermark applies; otherwise the result comes from IsPasswordApplied, which is
    ''' called only when no watermark applies.
    ''' </summary>
    Public Function IsPasswordProtectOrWatermarkRequired() As Boolean
10:     On Error GoTo ErrorHandler
30:     Dim blnPasswordOrWatermarkAction = IsWatermarkApplied()
40:     If blnPasswordOrWatermarkAction = False Then blnPasswordOrWatermarkAction = IsPasswordApplied()
50:     Return blnPasswordOrWatermarkAction
' After logging, the function returns False.
ErrorHandler:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.IsPasswordProtectOrWatermarkRequired")
    End Function
    ''' <summary>
    ''' An image watermark counts only when it has a non-empty image path. A text watermark counts
    ''' when its lines, joined with new lines and trimmed, leave something. A text array holding
    ''' just CONFIDENTIAL gives True, while a Nothing array or one holding a single blank string
    ''' gives False. Any other WatermarkType returns False, because the function value is never set.
    ''' </summary>
    Public Function IsWatermarkApplied() As Boolean
10:     On Error GoTo ErrorHandler
30:     If PDFWatermark.WatermarkType = mSettings.enWatermarkType.Image Then
40:         If PDFWatermark.WatermarkImagePath <> "" Then
50:             IsWatermarkApplied = True
60:             Exit Function
70:         End If
80:     End If
90:     If PDFWatermark.WatermarkType = mSettings.enWatermarkType.Text Then
100:        If PDFWatermark.watermarkText IsNot Nothing Then
120:            Dim strWatermarkText As String = Trim(String.Join(vbNewLine, PDFWatermark.watermarkText))
130:            If strWatermarkText <> "" Then
140:                IsWatermarkApplied = True
150:                Exit Function
160:            End If
170:        End If
180:    End If
310:    Exit Function
' After logging, the function returns False.
ErrorHandler:
330:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.IsWatermarkApplied")
    End Function
    ''' <summary>
    ''' A password counts only when its switch is on and its string is non-empty. blnOpenPassword
    ''' True with an empty strOpenPassword falls through to the permissions check, and if that fails
    ''' too the result is False.
    ''' </summary>
    Public Function IsPasswordApplied() As Boolean
10:     On Error GoTo ErrorHandler
190:    If PDFSecurity.blnOpenPassword Then
200:        If PDFSecurity.strOpenPassword <> "" Then
210:            IsPasswordApplied = True
220:            Exit Function
230:        End If
240:    End If
250:    If PDFSecurity.blnPermissionsPassword Then
260:        If PDFSecurity.strPermissionsPassword <> "" Then
270:            IsPasswordApplied = True
300:        End If
        End If
310:    Exit Function
' After logging, the function returns False.
ErrorHandler:
330:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.IsPasswordApplied")
    End Function
#End Region

    ''' <summary>
    ''' Tags are '|'-separated fields read by position: file path, folder name, folder path, store
    ''' ID. This returns the fourth field, so C:\mail\a.pst|Inbox|\Top\Inbox|ABC gives ABC. A tag
    ''' with no '|' returns Nothing.
    ''' </summary>
    Public Function GetPstFolderStoreIDFromTag(strTag As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim arry() As String = Split(strTag, "|")
30:     If arry.Count > 1 Then
40:         Return arry(3)
50:     End If
60:     Exit Function
' Errors, such as a tag too short for the index, are logged and Nothing is returned.
ErrorHandler:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFolderStoreIDFromTag")
    End Function
    ''' <summary>
    ''' Returns the third field, the folder path, so the sample tag gives \Top\Inbox. A tag without
    ''' '|' returns Nothing.
    ''' </summary>
    Public Function GetPstFolderPathFromTag(strTag As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim arry() As String = Split(strTag, "|")
30:     If arry.Count > 1 Then
40:         Return arry(2)
50:     End If
60:     Exit Function
' Errors are logged and Nothing is returned.
ErrorHandler:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetFolderPathFromTag")
    End Function
    ''' <summary>
    ''' Returns the second field, the folder name, so the sample tag gives Inbox; every tag that
    ''' passes the more-than-one-field test has this index.
    ''' </summary>
    Public Function GetPstFolderNameFromTag(strTag As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim arry() As String = Split(strTag, "|")
30:     If arry.Count > 1 Then
40:         Return arry(1)
50:     End If
60:     Exit Function
' Errors are logged and Nothing is returned.
ErrorHandler:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFolderNameFromTag")
    End Function
    ''' <summary>
    ''' Returns the first field, the file path. A tag without '|' returns Nothing, even though the
    ''' whole tag would be that single field.
    ''' </summary>
    Public Function GetPstFilePathFromTag(strTag As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim arry() As String = Split(strTag, "|")

30:     If arry.Count > 1 Then
40:         Return arry(0)
50:     End If
60:     Exit Function
' Errors are logged and Nothing is returned.
ErrorHandler:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFilePathFromTag")
    End Function

    ''' <summary>
    ''' Shows fSettings modally, passing intTab to choose the tab the caller wants.
    ''' </summary>
    Public Sub subShowSettings(intTab As Integer)
        ' Failures while creating or showing the form go to the shared error handler below.
        On Error GoTo ErrorHandler
190:    Dim fSettingInstance As New fSettings
        ' Assigned before ShowDialog, so the value is in place before the form is displayed.
        fSettingInstance.intTab = intTab
200:    fSettingInstance.ShowDialog()
        ' Drops the reference once the dialog has closed; ShowDialog blocks until then.
        fSettingInstance = Nothing
240:    Exit Sub
' Errors are logged, and the routine ends without further action.
ErrorHandler:
250:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.subShowSettings")
    End Sub

    ''' <summary>
    ''' Opens the user manual from the application folder through ExecuteShell; if the file is
    ''' absent, nothing happens and no message is shown.
    ''' </summary>
    Public Sub OpenHelpPDFFile()
10:     On Error GoTo ErrorHandler
20:     Dim strHelpFilePath = fncClearEndSlash(GetAppFolderPath()) & "\" & "PdfPageInserterManual.pdf"

30:     If My.Computer.FileSystem.FileExists(strHelpFilePath) Then
40:         ExecuteShell(strHelpFilePath)
50:     End If
60:     Exit Sub
' Errors, for instance from ExecuteShell, are logged and the routine ends.
ErrorHandler:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.cmdHelpTopics.Click")
    End Sub

End Module
