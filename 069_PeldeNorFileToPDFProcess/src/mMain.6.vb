' Appends converted source files to an existing PDF, and unpacks ZIP, MSG and EML sources into
' temporary folders. ToPDFAppend reads the shared PDFParameters: ExistingPDFFile, PDFExportMode
' and dicFiles. It turns each source into a temporary PDF or an attachment and joins the resulting
' paths into one CR-LF separated string, headed by the existing PDF's path with ".PASSWORD"
' appended. It then splits that string and passes the array to PerformPDFMerger. After a
' successful merge it adds the page-number footer, embeds leftover attachments, calls
' ProcessPasswordAction and deletes the temporary folders. The two extraction functions test for
' ZIP, MSG and EML in that order and return a fresh temp folder or an empty string. Every routine
' sends errors through On Error to ge.subGlobalErrorHandler, along with its Erl label and its own
' name.
Imports PeldeNor.FileToPDFHelper
Imports System.Windows.Forms
Imports ei = PeldeNor.FileToPDFHelper.mFileExtension
Imports gf = PeldeNor.FileToPDFHelper.mFileHandling
Imports gm = PeldeNor.FileToPDFHelper.mMain
Imports ge = PeldeNor.FileToPDFHelper.mErrorHandling
Imports gp = PeldeNor.FileToPDFHelper.mFiletoPDF
Imports gw = PeldeNor.FileToPDFHelper.mWordAutomation
Imports System.ComponentModel
Imports [Select].Pdf
Imports gg = PeldeNor.FileToPDFHelper.mGlobal
Imports mime = PeldeNor.FileToPDFHelper.mimetype
Imports pm = PeldeNor.FileToPDFProcess.mPDFMerger

Partial Public Module mMain


    ''' <summary>
    ''' Takes one of three routes. In attachments-only mode it embeds every source path into the
    ''' ".PASSWORD" file. With a single dicFiles entry it converts or copies that file, adds its
    ''' attachments folder and merges. With several entries it loops and reports progress. A ByRef
    ''' BackgroundWorker lets the loop report progress and see cancellation. strExistingPDFFolder is
    ''' seeded with "Original Content", so each file name is appended after that first line. For
    ''' example, "C:\a.pdf" yields "C:\a.pdf.PASSWORD" as the first item handed to the merger.
    ''' </summary>
    Public Sub ToPDFAppend(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, ByVal lbl As System.Windows.Forms.Label)
10:     On Error GoTo Error_Handler

20:     Dim objFileInfo As cFileInfo
30:     Dim strLocalSourceFile As String
40:     Dim strLocalExistingPDFFile As String
50:     Dim strPDFPasswordFilePath As String
70:     Dim strTempTumbNailfile As String = ""
80:     Dim isZipFile As Boolean
90:     Dim strTempPDF As String = ""
100:    Dim strAttachmentsFolderPath As String = ""
110:    Dim strExistingPDFFolder As String = ""
120:    Dim strTempSubFolder As String = ""
130:    Dim strProgressMessage As String = ""
140:    Dim strSubtractLastCutOffPath As String = ""
150:    Dim strOriginalFileName As String = ""

160:    strLocalExistingPDFFile = PDFParameters.ExistingPDFFile
170:    strPDFPasswordFilePath = strLocalExistingPDFFile & ".PASSWORD"

180:    If PDFParameters.PDFExportMode = enPDFExportMode.eAttachmentsOnly Then

            'SKMISE-353 - allow user to choose existing PDF and attach the whole folder

            Dim strAttachmentsArray As String()

190:        For Each objFileInfo In PDFParameters.dicFiles.Values

200:            If strAttachmentsFolderPath = "" Then
210:                strAttachmentsFolderPath = objFileInfo.SourceFile
220:            Else
230:                strAttachmentsFolderPath = strAttachmentsFolderPath & vbCrLf & objFileInfo.SourceFile
240:            End If
250:        Next

270:        strAttachmentsArray = Split(strAttachmentsFolderPath, vbCrLf)

280:        strLocalExistingPDFFile = EmbedAttachmentToExistingPdfFile(strPDFPasswordFilePath, strAttachmentsArray, "", 1, "")

290:        strLocalExistingPDFFile = ProcessPasswordAction(strLocalExistingPDFFile, False)

300:    Else 'eConvertToPDFAttachments, eConvertToPDFCompiled

310:        If PDFParameters.dicFiles.Count = 1 Then
                'process 1 file or 1 folder only

320:            strLocalSourceFile = PDFParameters.dicFiles.First.Key

330:            objFileInfo = PDFParameters.dicFiles.Item(strLocalSourceFile)

340:            isZipFile = gw.IsZipFile(strLocalSourceFile)

350:            strExistingPDFFolder = "Original Content"

360:            If isZipFile = False Then
                    'FOR NON ZIP MSG EML file

370:                If ei.IsSupportedSourceFileFormat(strLocalSourceFile) Then
                        'perform append for supported file format

380:                    If ei.IsPdfFile(strLocalSourceFile) = False Then
390:                        strTempSubFolder = gf.GetTempSubFolder
400:                        strTempPDF = pm.fncClearEndSlash(strTempSubFolder) & "\Sample.pdf" 'SKMRAC-1886
410:                        strSubtractLastCutOffPath = gf.fncGetFileName(strLocalSourceFile)
420:                        strTempPDF = FileToPDF(strLocalSourceFile, strTempPDF, True)
430:                    Else
440:                        strTempPDF = gf.CopyFileToTempFolder(strLocalSourceFile)
450:                    End If

460:                    strOriginalFileName = gf.fncGetFileName(strLocalSourceFile)

470:                    If objFileInfo.IsMsg Then
480:                        strOriginalFileName = gf.GetFileNameWithoutExtension(strOriginalFileName) & ".msg"
490:                    ElseIf objFileInfo.IsEml Then
500:                        strOriginalFileName = gf.GetFileNameWithoutExtension(strOriginalFileName) & ".eml"
510:                    End If

520:                    PrintFileNameinFooter(strTempPDF, strOriginalFileName)

530:                    If strExistingPDFFolder = "" Then
540:                        strExistingPDFFolder = strOriginalFileName
550:                    Else
560:                        strExistingPDFFolder = strExistingPDFFolder & vbCrLf & strOriginalFileName
570:                    End If

580:                Else
                        'SKMISE-276 -  process only supported file type

590:                    Dim strSourceFileArray As String()

600:                    strSourceFileArray = Split(strLocalSourceFile, vbCrLf)

610:                    EmbedAttachmentToExistingPdfFile(strLocalExistingPDFFile, strSourceFileArray, "", 1, "")
620:                End If

630:            End If

640:            If objFileInfo.AttachmentsFolder <> "" Then

                    'SKM-365
650:                strAttachmentsFolderPath = FolderToPDF(BackgroundWorker1, e, lbl, objFileInfo.AttachmentsFolder,
                                                           False, strTempTumbNailfile, "", isZipFile, False, False, strExistingPDFFolder _
                                                            , strSubtractLastCutOffPath)

660:            End If


670:            If strTempPDF <> "" Then

680:                If strAttachmentsFolderPath <> "" Then
690:                    strAttachmentsFolderPath = strPDFPasswordFilePath & vbCrLf & strTempPDF & vbCrLf & strAttachmentsFolderPath
700:                Else
710:                    strAttachmentsFolderPath = strPDFPasswordFilePath & vbCrLf & strTempPDF
720:                End If

730:            Else

740:                If strAttachmentsFolderPath <> "" Then
750:                    strAttachmentsFolderPath = strPDFPasswordFilePath & vbCrLf & strAttachmentsFolderPath
760:                Else
770:                    strAttachmentsFolderPath = strPDFPasswordFilePath
780:                End If

790:            End If

                ' The split array starts with the ".PASSWORD" path, then the temp PDF, then
                ' whatever FolderToPDF returned, e.g. {"C:\a.pdf.PASSWORD", "...\Sample.pdf",
                ' ...}. A ZIP source, or an unsupported non-ZIP source, leaves strTempPDF empty.
                ' In that case only the password path and any attachments-folder result are
                ' merged. An unsupported non-ZIP source was also already embedded directly into
                ' the existing PDF beforehand. Unlike the multi-file route, this merge runs
                ' without first checking that the existing PDF path is non-empty.
                Dim strAttachmentsArray As String()
800:            strAttachmentsArray = Split(strAttachmentsFolderPath, vbCrLf)

                'MERGED PDF LOGIC
810:            If PerformPDFMerger(strAttachmentsArray, strExistingPDFFolder, strLocalExistingPDFFile, True, False) = True Then

                    'SKMISE-353 - pdf portfolio implementation
820:                AddPageNumberAndFooterCaption(strLocalExistingPDFFile, PDFParameters)

                    'LOGS-516 show embedded files
830:                If objFileInfo.AttachmentsFolder <> "" Then
840:                    EmbedUnsupportedAttachmentsToPdf(objFileInfo.AttachmentsFolder, strLocalExistingPDFFile)
850:                End If

860:                strLocalExistingPDFFile = ProcessPasswordAction(strLocalExistingPDFFile, False)
870:            End If

880:            If strTempSubFolder <> "" Then
890:                My.Computer.FileSystem.DeleteDirectory(strTempSubFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
900:            End If

910:            If objFileInfo.AttachmentsFolder <> "" Then
920:                My.Computer.FileSystem.DeleteDirectory(objFileInfo.AttachmentsFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
930:            End If

940:        Else
                'process multiple files
950:            Dim i As Integer = 0
                ' Each iteration resets strSubtractLastCutOffPath and strAttachmentsFolderTempPDF,
                ' and starts strTempPDF from the entry's OutputFile. strTempPDF is then replaced
                ' by the conversion result, by a temp copy for PDFs, or by "" for unsupported and
                ' ZIP sources. Unsupported paths accumulate in unsupportedFilePath for embedding
                ' after the merge, and attachments folders accumulate in strAttachmentsFolder. The
                ' counter i starts at 1 inside the loop, giving messages like "Appending to Pdf :
                ' 2/5 (name)". A cancellation request sets e.Cancel and leaves the loop, but the
                ' merge below still runs on whatever was collected.
                Dim strAttachmentsArray As String()
960:            Dim strAttachmentsFolderTempPDF As String = ""
970:            Dim strAttachmentsFolder As String = ""
980:            Dim unsupportedFilePath As String = ""

                'SKMISE-353 - allow user to choose existing PDF and attach the whole folder
990:            strExistingPDFFolder = "Original Content"

1000:           For Each objFileInfo In PDFParameters.dicFiles.Values
1010:               strSubtractLastCutOffPath = ""
1020:               strAttachmentsFolderTempPDF = ""

1030:               i = i + 1

1040:               If BackgroundWorker1.CancellationPending Then
1050:                   e.Cancel = True
1060:                   Exit For
1070:               End If

1080:               strLocalSourceFile = objFileInfo.SourceFile
1090:               strTempPDF = objFileInfo.OutputFile

1100:               strOriginalFileName = gf.fncGetFileName(strLocalSourceFile)
1110:               If objFileInfo.IsMsg Then
1120:                   strOriginalFileName = gf.GetFileNameWithoutExtension(strOriginalFileName) & ".msg"
1130:               ElseIf objFileInfo.IsEml Then
1140:                   strOriginalFileName = gf.GetFileNameWithoutExtension(strOriginalFileName) & ".eml"
1150:               End If

1160:               strProgressMessage = "Appending to Pdf : " & i & "/" & PDFParameters.dicFiles.Count & " (" & gf.GetFileName30characters(gf.DecodeWindowFileName(strOriginalFileName)) & ")"

1170:               BackgroundWorker1.ReportProgress(i, New ControlWithText(strProgressMessage, PDFParameters.dicFiles.Count, False))
1180:               isZipFile = gw.IsZipFile(strLocalSourceFile)

1190:               If isZipFile = False Then
                        'FOR NON ZIP MSG EML file

1200:                   If ei.IsPdfFile(strLocalSourceFile) = False Then
1210:                       strSubtractLastCutOffPath = gf.fncGetFileName(strLocalSourceFile)

1220:                       If ei.IsSupportedSourceFileFormat(strLocalSourceFile) Then
1230:                           strTempPDF = FileToPDF(strLocalSourceFile, strTempPDF, False)
1240:                       Else
                                'process unsupported file format as attachments
1250:                           If unsupportedFilePath = "" Then
1260:                               unsupportedFilePath = strLocalSourceFile
1270:                           Else
1280:                               unsupportedFilePath = unsupportedFilePath & vbCrLf & strLocalSourceFile
1290:                           End If

                                'process unsupported file format for recursive check
1300:                           strTempPDF = ""

1310:                       End If

1320:                   Else
1330:                       strTempPDF = gf.CopyFileToTempFolder(strLocalSourceFile)
1340:                   End If

1350:                   pm.PrintFileNameinFooter(strTempPDF, strOriginalFileName)

1360:                   If strExistingPDFFolder = "" Then
1370:                       strExistingPDFFolder = strOriginalFileName
1380:                   Else
1390:                       strExistingPDFFolder = strExistingPDFFolder & vbCrLf & strOriginalFileName
1400:                   End If

1410:               Else
                        'FOR ZIP MSG EML file
1420:                   strTempPDF = ""
1430:               End If

1440:               If objFileInfo.AttachmentsFolder <> "" Then

1450:                   If strAttachmentsFolder = "" Then
1460:                       strAttachmentsFolder = objFileInfo.AttachmentsFolder
1470:                   Else
1480:                       strAttachmentsFolder = strAttachmentsFolder & vbCrLf & objFileInfo.AttachmentsFolder
1490:                   End If

1500:                   strAttachmentsFolderTempPDF = FolderToPDF(BackgroundWorker1, e, lbl, objFileInfo.AttachmentsFolder, _
                                                                  False, strTempTumbNailfile, "", isZipFile, False, False, strExistingPDFFolder, strSubtractLastCutOffPath)
1510:               End If

1520:               If strTempPDF <> "" Then

1530:                   If strAttachmentsFolderPath = "" Then
1540:                       strAttachmentsFolderPath = strTempPDF
1550:                   Else
1560:                       strAttachmentsFolderPath = strAttachmentsFolderPath & vbCrLf & strTempPDF
1570:                   End If

1580:               End If

1590:               If strAttachmentsFolderTempPDF <> "" Then

1600:                   If strAttachmentsFolderPath = "" Then
1610:                       strAttachmentsFolderPath = strAttachmentsFolderTempPDF
1620:                   Else
1630:                       strAttachmentsFolderPath = strAttachmentsFolderPath & vbCrLf & strAttachmentsFolderTempPDF
1640:                   End If
1650:               End If
1670:           Next

1680:           If strAttachmentsFolderPath = "" Then
1690:               strAttachmentsFolderPath = strPDFPasswordFilePath
1700:           Else
1710:               strAttachmentsFolderPath = strPDFPasswordFilePath & vbCrLf & strAttachmentsFolderPath
1720:           End If

1730:           strAttachmentsArray = Split(strAttachmentsFolderPath, vbCrLf)

1740:           If strLocalExistingPDFFile <> "" Then
                    'MERGED PDF LOGIC
1750:               If PerformPDFMerger(strAttachmentsArray, strExistingPDFFolder, strLocalExistingPDFFile, True, False) = True Then

                        'SKMISE-353 - pdf portfolio implementation
1760:                   AddPageNumberAndFooterCaption(strLocalExistingPDFFile, PDFParameters)

                        'LOGS-516 show embedded files
1770:                   If strAttachmentsFolder <> "" Then
                            ' Splits the collected attachments folders back apart, so
                            ' EmbedUnsupportedAttachmentsToPdf runs once per folder against the
                            ' merged file. For example, "T\a" & vbCrLf & "T\b" gives two calls.
                            ' This happens only inside the successful-merge branch.
                            Dim strAttatchArray As String()
1780:                       strAttatchArray = Split(strAttachmentsFolder, vbCrLf)
1790:                       For Each row In strAttatchArray
1800:                           EmbedUnsupportedAttachmentsToPdf(row, strLocalExistingPDFFile)
1810:                       Next
1820:                   End If

1830:                   If unsupportedFilePath <> "" Then
                            ' Unsupported sources are embedded as whole files rather than merged
                            ' as pages. If no file exists at the existing-PDF path,
                            ' WriteCoverNotePdfPortfolio is called on that path first, before
                            ' EmbedAttachmentToExistingPdfFile adds the files. After this,
                            ' ProcessPasswordAction runs, every entry's attachments folder is
                            ' deleted, and the output folder is opened only when the run was not
                            ' cancelled and the folder exists.
                            Dim strAttachmentsArray2 As String()
1840:                       strAttachmentsArray2 = Split(unsupportedFilePath, vbCrLf)

1850:                       If Not My.Computer.FileSystem.FileExists(strLocalExistingPDFFile) Then
1860:                           WriteCoverNotePdfPortfolio(strLocalExistingPDFFile, "", strAttachmentsArray2)
1870:                       End If

1880:                       EmbedAttachmentToExistingPdfFile(strLocalExistingPDFFile, strAttachmentsArray2, "", 1, "")
1890:                   End If

1900:                   strLocalExistingPDFFile = ProcessPasswordAction(strLocalExistingPDFFile, False)

1910:                   For Each objFileInfo In PDFParameters.dicFiles.Values
1920:                       If objFileInfo.AttachmentsFolder <> "" Then
1930:                           My.Computer.FileSystem.DeleteDirectory(objFileInfo.AttachmentsFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
1940:                       End If
1950:                   Next

1960:                   If e.Cancel = False Then
1970:                       If PDFParameters.OutputFolderPath <> "" Then
1980:                           If My.Computer.FileSystem.DirectoryExists(PDFParameters.OutputFolderPath) Then
1990:                               gf.ExecuteShell(PDFParameters.OutputFolderPath)
2000:                           End If
2010:                       End If
2020:                   End If


2030:               End If

2040:           End If
2050:       End If
2060:   End If

2070:   Exit Sub

' Errors from any numbered statement land here with their Erl label and this routine's name.
' Because nothing resumes, any remaining steps, such as temp-folder deletion, are skipped once
' control reaches this handler.
Error_Handler:
2080:   Call ge.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.ToPDFAppend")

    End Sub

    ''' <summary>
    ''' Returns a new temp subfolder, trailing slash removed, that holds the contents of a ZIP, MSG
    ''' or EML source. It returns "" for any other file. ZIP is tested first, then MSG, then EML, so
    ''' only one extractor runs. blnProcessInnerFile is passed only to the ZIP extractor, and
    ''' blnRootCall only to the MSG and EML extractors. The ByRef strEmailHTMLFile receives the MSG
    ''' or EML extractor's return value. The export-mode parameters default to -1 when a caller
    ''' omits them.
    ''' </summary>
    Public Function ExtractFilesFrom_ZIP_MSG_EML(ByVal strSourceFile As String, Optional ByRef strEmailHTMLFile As String = "", Optional ByVal intPDFType As mGlobal.enPDFExportMode = -1, Optional ByVal intLocalPDFExportMode As mGlobal.enPDFExportMode = -1, Optional ByVal blnProcessInnerFile As Boolean = False, Optional ByVal blnRootCall As Boolean = False) As String
        'SKMOSS-1605 - sometimes topdf can't find enough memory to convert file
10:     On Error GoTo Error_Handler

20:     Dim strSourceFolder As String = ""
30:     Dim LineCount As Integer = 0

        ' Cleared first so a caller reusing its variable never keeps a value from an earlier call.
        ' It stays "" for ZIP sources and for files of no matching type.
        strEmailHTMLFile = ""

40:     If gw.IsZipFile(strSourceFile) Then

50:         strSourceFolder = pm.fncClearEndSlash(gf.GetTempSubFolder)

60:         gw.ExtractZipFile(strSourceFile, strSourceFolder, intPDFType, False, intLocalPDFExportMode, blnProcessInnerFile, "")

120:    ElseIf gw.IsMsgFile(strSourceFile) Then
140:        strSourceFolder = pm.fncClearEndSlash(gf.GetTempSubFolder)

150:        strEmailHTMLFile = gw.ExtractMSGFile(strSourceFile, strSourceFolder, intPDFType, False, 0, intLocalPDFExportMode, blnRootCall)
160:        If gg.objGlobalSettings.intMSGChoice = 3 Then
                ' When intMSGChoice is 3, the folder path is dropped and the caller receives "".
                ' The folder was still created and filled by the extractor, and strEmailHTMLFile
                ' still carries the extractor's result.
                strSourceFolder = ""
            End If

170:    ElseIf gw.IsEmlFile(strSourceFile) Then
180:        strSourceFolder = pm.fncClearEndSlash(gf.GetTempSubFolder)

190:        strEmailHTMLFile = gw.ExtractEmlFile(strSourceFile, strSourceFolder, intPDFType, False, 0, intLocalPDFExportMode, blnRootCall)
200:        If gg.objGlobalSettings.intMSGChoice = 3 Then
                ' The EML branch reads the same intMSGChoice setting as the MSG branch, so both
                ' email types follow the same return rule.
                strSourceFolder = ""
            End If

220:    End If

230:    Return strSourceFolder

' After the handler runs, the function ends without a Return and so yields Nothing. VB's =
' operator treats Nothing as equal to "", so callers testing for "" see this the same as the
' no-match case.
Error_Handler:
250:    Call ge.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.ExtractFilesFrom_ZIP_MSG_EML")

    End Function


    ''' <summary>
    ''' Has the same return contract and type order as ExtractFilesFrom_ZIP_MSG_EML. It calls
    ''' ExtractZipFile3, ExtractMSGFile3 and ExtractEmlFile3 instead, and has no blnProcessInnerFile
    ''' parameter. The ZIP call therefore passes only five arguments.
    ''' </summary>
    Public Function ExtractFilesFrom_ZIP_MSG_EML2(ByVal strSourceFile As String, Optional ByRef strEmailHTMLFile As String = "", Optional ByVal intPDFType As mGlobal.enPDFExportMode = -1, Optional ByVal intLocalPDFExportMode As mGlobal.enPDFExportMode = -1, Optional ByVal blnRootCall As Boolean = False) As String
        'SKMOSS-1605 - sometimes topdf can't find enough memory to convert file
10:     On Error GoTo Error_Handler

20:     Dim strSourceFolder As String = ""
30:     Dim LineCount As Integer = 0

        ' Reset for the same reason as in the first extraction function. It is left "" when the
        ' source is a ZIP or of no matching type.
        strEmailHTMLFile = ""

40:     If gw.IsZipFile(strSourceFile) Then

50:         strSourceFolder = pm.fncClearEndSlash(gf.GetTempSubFolder)

60:         gw.ExtractZipFile3(strSourceFile, strSourceFolder, intPDFType, False, intLocalPDFExportMode)

120:    ElseIf gw.IsMsgFile(strSourceFile) Then
140:        strSourceFolder = pm.fncClearEndSlash(gf.GetTempSubFolder)

150:        strEmailHTMLFile = gw.ExtractMSGFile3(strSourceFile, strSourceFolder, intPDFType, False, 0, intLocalPDFExportMode, blnRootCall)
160:        If gg.objGlobalSettings.intMSGChoice = 3 Then
                ' As in the first function, intMSGChoice = 3 makes the MSG branch return "" even
                ' though the folder was created.
                strSourceFolder = ""
            End If

170:    ElseIf gw.IsEmlFile(strSourceFile) Then
180:        strSourceFolder = pm.fncClearEndSlash(gf.GetTempSubFolder)

190:        strEmailHTMLFile = gw.ExtractEmlFile3(strSourceFile, strSourceFolder, intPDFType, False, 0, intLocalPDFExportMode, blnRootCall)
200:        If gg.objGlobalSettings.intMSGChoice = 3 Then
                ' The EML branch also checks intMSGChoice and clears the returned folder when it
                ' is 3.
                strSourceFolder = ""
            End If

220:    End If

230:    Return strSourceFolder

' The handler logs under this function's own name, and the function then returns Nothing, which
' compares equal to "".
Error_Handler:
250:    Call ge.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.ExtractFilesFrom_ZIP_MSG_EML2")

    End Function
End Module
