' Converts the files queued in PDFParameters.dicFiles to PDF on a BackgroundWorker thread and
' posts ControlWithText status text through ReportProgress. A dictionary with exactly one entry
' takes a direct path. Any other count goes either to a Portfolio branch that embeds every source
' into one cover-note PDF, or to a per-file loop whose outputs may afterwards be merged into
' PDFParameters.ParentPDFPath. Within these paths the finishing steps keep one order: convert,
' print the source name in the footer, add page numbers and caption, embed attachments that could
' not be converted, apply the password step, then optionally pass results to AttachPDFsToMail.
' Shared settings come from PDFParameters, objGlobalSettings and ActionType.
Imports System.ComponentModel
Imports PeldeNor.FileToPDFHelper.mAttachFilesToEmail
Imports PeldeNor.FileToPDFHelper.mErrorHandling
Imports PeldeNor.FileToPDFHelper.mFileExtension
Imports PeldeNor.FileToPDFHelper.mFileHandling
Imports PeldeNor.FileToPDFHelper.mGlobal
Imports PeldeNor.FileToPDFHelper.mMain
Imports PeldeNor.FileToPDFHelper.mSettings
Imports PeldeNor.FileToPDFHelper.mWordAutomation

Partial Public Module mMain

    ''' <summary>
    ''' Results are the files written and the vbCrLf-joined path lists passed between steps, which
    ''' are split again before each per-file pass, so anything appended must keep that separator.
    ''' ReportProgress gets a running count rather than a percentage: 1 on the single-file path, and
    ''' 1 to dicFiles.Count in the loop, for example 2 with "2 of 3 (name)". On the single-file
    ''' path, a ZIP in SingleFiles mode, a TIFF with nonzero intTiFFChoice, or an MSG/EML with
    ''' intMSGChoice 1 sets bPdfPortfolio and clears FileFolder. FolderToPDF then merges the
    ''' attachments into the one output file. The multi-file Portfolio mode leaves through Exit Sub
    ''' and never opens OutputFolderPath.
    ''' </summary>
    Public Sub ToPDF(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, lbl As Label)
10:     On Error GoTo PROC_ERR
20:     Dim objFileInfo As cFileInfo
30:     Dim strFile As String = ""
40:     Dim strOutPutFile As String = ""
50:     Dim strIndividual As String = ""
70:     Dim strCombinedSubfolderOutputFile As String = ""
80:     Dim FileFolder As String = ""
90:     Dim bZipFile, bTiffFile As Boolean
100:    Dim bEachContainer, bAttachToEmail As Boolean
110:    Dim ExportMode As enPDFExportMode
120:    Dim strProcessedPDFFiles As String = ""
130:    Dim strSourceFilesForMerger As String = ""
140:    Dim MergedPDF As String = ""
150:    Dim strStatusMsg As String = ""
160:    Dim bPdfPortfolio As Boolean = False
210:    Dim FileName As String = ""
        ' Set only on the single-file path, when the source is not a supported format and
        ' ActionType is BookMark or Merger, after a cover note has been written to strOutPutFile.
        ' It defers embedding the original source into that cover note until page numbers and the
        ' footer caption have been added. That deferred step sits only in the branch taken when
        ' the file has no attachments folder; the branch with an attachments folder does not read
        ' this flag.
        Dim bProcessCoverNote As Boolean = False
        ' Holds strFile split on vbCrLf for the single-file cover note, so a key that joins
        ' several paths with line breaks becomes several embedded files. For example, "a.dat" &
        ' vbCrLf & "b.dat" yields two entries. It stays Nothing when the cover-note path is not
        ' taken, and the later embed step tests for that before using it.
        Dim arrFiles() As String = Nothing

220:    bAttachToEmail = PDFParameters.AttachToEmail

230:    If PDFParameters.dicFiles.Count = 1 Then
240:        strFile = PDFParameters.dicFiles.First().Key
250:        objFileInfo = PDFParameters.dicFiles.Item(strFile)
260:        strOutPutFile = objFileInfo.OutputFile

270:        bZipFile = IsZipFile(strFile)
280:        bTiffFile = IsTiffFile(strFile)
290:        FileName = fncGetFileName(strFile)
300:        If objFileInfo.IsMsg Then
310:            If IsOriginalMsgFile(FileName) Then
320:                FileName = GetMSGFileNameFromHTM(FileName)
330:            Else
340:                FileName = GetFileNameWithoutExtension(FileName) & ".msg"
350:            End If
360:        ElseIf objFileInfo.IsEml Then
370:            If IsOriginalEmlFile(FileName) Then
380:                FileName = GetEMLFileNameFromHTM(FileName)
390:            Else
400:                FileName = GetFileNameWithoutExtension(FileName) & ".eml"
410:            End If
420:        End If
430:        strStatusMsg = "Converting to Pdf : (" & DecodeWindowFileName(FileName) & ")"

440:        BackgroundWorker1.ReportProgress(1, New ControlWithText(strStatusMsg, 1, False))

450:        If Not bAttachToEmail Then
460:            FileFolder = fncGetFolderPath(strOutPutFile)
470:        Else
480:            FileFolder = ""
490:        End If

500:        If bZipFile Then
510:            If PDFParameters.PDFExportMode = enPDFExportMode.SingleFiles Then
520:                bPdfPortfolio = True
530:            ElseIf objGlobalSettings.intZIPChoice = 2 Then
                    'Put file in same input folder
540:                ExportMode = enPDFExportMode.Portfolio
550:            End If

560:            If bPdfPortfolio Then FileFolder = ""
570:        ElseIf bTiffFile Then
580:            bPdfPortfolio = objGlobalSettings.intTiFFChoice
590:            If bPdfPortfolio Then FileFolder = ""
600:        ElseIf objFileInfo.IsMsgEml Then
610:            If objGlobalSettings.intMSGChoice = 1 Then
620:                bPdfPortfolio = True
630:            ElseIf objGlobalSettings.intMSGChoice = 2 Then
                    'Put file in same input folder
640:                ExportMode = enPDFExportMode.Portfolio
650:            End If

660:            If bPdfPortfolio Then FileFolder = ""
670:        End If

680:        If Not bZipFile And Not strOutPutFile = "" Then
690:            If IsSupportedSourceFileFormat(strFile) Then
700:                strOutPutFile = FileToPDF(strFile, strOutPutFile, True)
710:                PrintFileNameinFooter(strOutPutFile, FileName)
720:                strSourceFilesForMerger = FileName
730:            Else
740:                If ActionType = enActionType.BookMark Or ActionType = enActionType.Merger Then
760:                    arrFiles = Split(strFile, vbCrLf)
770:                    WriteCoverNotePdfPortfolio(strOutPutFile, strFile, arrFiles)
780:                    If arrFiles.Count > 0 Then
                            ' Records that the cover note written just above still lacks its
                            ' source files. Embedding waits for the no-attachments-folder branch,
                            ' so it happens after AddPageNumberAndFooterCaption has stamped the
                            ' cover note rather than before.
                            bProcessCoverNote = True
800:                    End If
810:                End If
820:            End If
830:        End If

840:        strProcessedPDFFiles = Replace(strOutPutFile, ".pdf.tmp", ".pdf")

850:        If Not objFileInfo.AttachmentsFolder = "" Then
880:            On Error GoTo PROC_ERR
890:            If Not ExportMode = enPDFExportMode.Portfolio Then
900:                strProcessedPDFFiles = FolderToPDF(BackgroundWorker1, e, lbl, objFileInfo.AttachmentsFolder, bPdfPortfolio,
                                                       FileFolder, strOutPutFile, bZipFile,
                                                       False, False, strSourceFilesForMerger, "")
910:                If bPdfPortfolio Then
920:                    AddPageNumberAndFooterCaption(strOutPutFile, PDFParameters)
930:                Else
940:                    strProcessedPDFFiles = strOutPutFile & vbCrLf & strProcessedPDFFiles
950:                    If Not strProcessedPDFFiles = "" Then
960:                        Dim strProcessedPDFFilesArr() As String = Split(strProcessedPDFFiles, vbCrLf)
970:                        For Each strFileName In strProcessedPDFFilesArr
980:                            AddPageNumberAndFooterCaption(strFileName, PDFParameters)
990:                        Next
1000:                   End If
1010:               End If

1020:               EmbedUnsupportedAttachmentsToPdf(objFileInfo.AttachmentsFolder, strOutPutFile)
1030:               If bPdfPortfolio Then
1040:                   ProcessPasswordAction(strOutPutFile, True)
1050:               Else
                        'User Password feature in content added - The function is to add user password after password settings in the PDF.
1070:                   If Not strProcessedPDFFiles = "" Then
1080:                       Dim strProcessedPDFFilesArr() As String = Split(strProcessedPDFFiles, vbCrLf)
1090:                       For Each strFileName In strProcessedPDFFilesArr
1100:                           ProcessPasswordAction(strFileName, True)
1110:                       Next
1120:                   End If
1130:               End If
1140:           Else
1150:               Dim strFileNames() As String
1160:               Dim intAttachmentFileCount As Integer = 0

1170:               strFileNames = GetAttachmentsInfo(objFileInfo.AttachmentsFolder, intAttachmentFileCount, strFile)

1180:               AddPageNumberAndFooterCaption(strOutPutFile, PDFParameters)

1190:               If strFileNames.Count > 0 Then
1200:                   EmbedAttachmentToExistingPdfFile(strOutPutFile, strFileNames, "", 1, "")
1210:               End If

1220:               strOutPutFile = ProcessPasswordAction(strOutPutFile, True)

1230:           End If
1240:       Else
1250:           AddPageNumberAndFooterCaption(strOutPutFile, PDFParameters)

7801:           If bProcessCoverNote Then
                    ' Cleared as soon as it is consumed; nothing later in this call reads it
                    ' again.
                    bProcessCoverNote = False

                    ' arrFiles remains Nothing unless the cover-note path assigned it, so this
                    ' test keeps the Count check below from running on Nothing.
                    If arrFiles IsNot Nothing Then
                        ' Only a non-empty split result is embedded.
                        ' EmbedAttachmentToExistingPdfFile receives the same array that was
                        ' earlier passed to WriteCoverNotePdfPortfolio for this output file.
                        If arrFiles.Count > 0 Then
7901:                       EmbedAttachmentToExistingPdfFile(strOutPutFile, arrFiles, "", 1, "")
                        End If
                    End If
8001:           End If

1260:           ProcessPasswordAction(strOutPutFile, True)
1270:       End If

1280:       If PDFParameters.AttachToEmail Then
1290:           AttachPDFsToMail(strProcessedPDFFiles)
1300:       End If

1310:       If Not objFileInfo.AttachmentsFolder = "" Then
1320:           Dim strInputFolder As String = ""
1330:           strInputFolder = objFileInfo.AttachmentsFolder
1340:           If Not bAttachToEmail Then
1350:               If IsTempFolder(strInputFolder) Then
1360:                   If My.Computer.FileSystem.DirectoryExists(strInputFolder) Then
1370:                       On Error Resume Next
1380:                       My.Computer.FileSystem.DeleteDirectory(strInputFolder,
                                                                    FileIO.UIOption.OnlyErrorDialogs,
                                                                    FileIO.RecycleOption.DeletePermanently)
1390:                       Err.Clear()
1400:                   End If
1410:               End If
1420:           End If
1430:       End If
1440:   Else
            'If multiple sourcefiles are present then it will Convert to PDF
1460:       strFile = ""

1470:       If PDFParameters.PDFExportMode = enPDFExportMode.SingleFiles Then
1480:           bPdfPortfolio = True
1490:       ElseIf PDFParameters.PDFExportMode = enPDFExportMode.Portfolio Then
1500:           MergedPDF = PDFParameters.ParentPDFPath

1510:           Dim strFiles As String = ""
1520:           For Each objFileInfo In PDFParameters.dicFiles.Values
1530:               If strFiles = "" Then
1540:                   strFiles = objFileInfo.SourceFile
1550:               Else
1560:                   strFiles = strFiles & vbCrLf & objFileInfo.SourceFile
1570:               End If
1580:           Next

1600:           Dim strArrFiles() As String = Split(strFiles, vbCrLf)

1610:           If Not PDFParameters.ZipFileName = "" Then
1620:               strFile = PDFParameters.ZipFileName
1630:           End If
1640:           WriteCoverNotePdfPortfolio(MergedPDF, strFile, strArrFiles)

1650:           Dim EmbedFiles As String = ""

1660:           EmbedFiles = EmbedAttachmentToExistingPdfFile(MergedPDF, strArrFiles, "", 1, "")

1670:           If My.Computer.FileSystem.FileExists(EmbedFiles) Then
1680:               ProcessPasswordAction(EmbedFiles, True)

1690:               If PDFParameters.AttachToEmail Then
1700:                   AttachPDFsToMail(EmbedFiles)
1710:               End If
1720:           End If
1730:           Exit Sub
1740:       End If

            ' Set progress values
1750:       Dim CombinedOutputFile As String = ""
1760:       Dim ReportIntervals As Integer = 0
1770:       Dim strOutPutPDFFileName As String = ""
1780:       Dim strGeneratedAttachmentsFolder As String = ""
1790:       Dim StrMerged As String = ""
1800:       For Each objFileInfo In PDFParameters.dicFiles.Values
1810:           ExportMode = -1
1820:           ReportIntervals = ReportIntervals + 1
1830:           bEachContainer = False
1840:           strIndividual = ""
1850:           strOutPutFile = ""
1860:           If Not bPdfPortfolio Then
1870:               strProcessedPDFFiles = ""
1880:           End If
1890:           If Not bPdfPortfolio Then strSourceFilesForMerger = ""
1900:           If BackgroundWorker1.CancellationPending Then
1910:               e.Cancel = True
1920:               Exit For
1930:           Else
1940:               strFile = objFileInfo.SourceFile
1950:               strOutPutFile = objFileInfo.OutputFile
1960:               FileName = fncGetFileName(strFile)
1970:               If objFileInfo.IsMsg Then
1980:                   If IsOriginalMsgFile(FileName) Then
1990:                       FileName = GetMSGFileNameFromHTM(FileName)
2000:                   Else
2010:                       FileName = GetFileNameWithoutExtension(FileName) & ".msg"
2020:                   End If
2030:               ElseIf objFileInfo.IsEml Then
2040:                   If IsOriginalEmlFile(FileName) Then
2050:                       FileName = GetEMLFileNameFromHTM(FileName)
2060:                   Else
2070:                       FileName = GetFileNameWithoutExtension(FileName) & ".eml"
2080:                   End If
2090:               End If
2100:               strStatusMsg = ReportIntervals & " of " & PDFParameters.dicFiles.Count & " (" & GetFileName30characters(DecodeWindowFileName(FileName)) & ")"
2110:               BackgroundWorker1.ReportProgress(ReportIntervals, New ControlWithText(strStatusMsg, PDFParameters.dicFiles.Count, False))

2120:               CombinedOutputFile = fncGetFolderPath(strOutPutFile)

2130:               bZipFile = IsZipFile(strFile)
2140:               bTiffFile = IsTiffFile(strFile)
2150:               If Not bAttachToEmail Then
2160:                   If Not bPdfPortfolio Then

2170:                       FileFolder = fncGetFolderPath(strOutPutFile)
2180:                       If bZipFile Then
2190:                           If Not objGlobalSettings.intZipFileToPDFSubfolder = 0 Then
2200:                               FileFolder = fncGetFolderPath(strOutPutFile)
2210:                           End If
2220:                       End If

2230:                   Else
2240:                       FileFolder = ""
2250:                   End If
2260:               Else
2270:                   FileFolder = ""
2280:               End If

2290:               If Not bPdfPortfolio Then
2300:                   If bZipFile Then
2310:                       If objGlobalSettings.intZIPChoice = 1 Then
2320:                           bEachContainer = True
2330:                       ElseIf objGlobalSettings.intZIPChoice = 2 Then
                                'Put file in same input folder
2340:                           ExportMode = enPDFExportMode.Portfolio
2350:                       End If
2360:                   ElseIf bTiffFile Then
2370:                       bEachContainer = objGlobalSettings.intTiFFChoice
2380:                   ElseIf objFileInfo.IsMsgEml Then
2390:                       If objGlobalSettings.intMSGChoice = 1 Then
2400:                           bEachContainer = True
2410:                       ElseIf objGlobalSettings.intMSGChoice = 2 Then
                                'Put file in same input folder
2420:                           ExportMode = enPDFExportMode.Portfolio
2430:                       End If
2440:                   End If
2450:               End If

2460:               If Not bZipFile And Not strOutPutFile = "" Then
2470:                   If IsSupportedSourceFileFormat(strFile) Then
2480:                       strOutPutFile = FileToPDF(strFile, strOutPutFile, False)
2490:                       If Not strOutPutFile = "" Then
2500:                           If Not FileName = "" Then
2510:                               If strSourceFilesForMerger = "" Then
2520:                                   strSourceFilesForMerger = FileName
2530:                               Else
2540:                                   strSourceFilesForMerger = strSourceFilesForMerger & vbCrLf & FileName
2550:                               End If
2560:                           End If
2570:                           PrintFileNameinFooter(strOutPutFile, FileName)
2580:                       End If
2590:                   Else
2600:                       If ActionType = enActionType.BookMark Or ActionType = enActionType.Merger Then
                                'portfolio individual file covernotes
2620:                           Dim strArrDecoy = Split(strFile, vbCrLf)
2630:                           If Not bPdfPortfolio Then
2640:                               WriteCoverNotePdfPortfolio(strOutPutFile, strFile, strArrDecoy)
2650:                               If strArrDecoy.Count > 0 Then
2660:                                   EmbedAttachmentToExistingPdfFile(strOutPutFile, strArrDecoy, "", 1, "")
2670:                               End If
2680:                           End If
2690:                       End If

2700:                       If StrMerged = "" Then
2710:                           StrMerged = strFile
2720:                       Else
2730:                           StrMerged = StrMerged & vbCrLf & strFile
2740:                       End If
2750:                   End If
2760:               Else
2770:                   strOutPutFile = ""
2780:               End If

2790:               If Not objFileInfo.AttachmentsFolder = "" Then

2800:                   If Not ExportMode = enPDFExportMode.Portfolio Then
2810:                       If objFileInfo.IsMsgEml Then
2820:                           On Error Resume Next
2830:                           My.Computer.FileSystem.DeleteFile(strFile)
2840:                           Err.Clear()
2850:                       End If

2860:                       If strGeneratedAttachmentsFolder = "" Then
2870:                           strGeneratedAttachmentsFolder = objFileInfo.AttachmentsFolder
2880:                       Else
2890:                           strGeneratedAttachmentsFolder = strGeneratedAttachmentsFolder & vbCrLf & objFileInfo.AttachmentsFolder
2900:                       End If

                            ' True only when the run is not merging into a parent PDF and this
                            ' file's setting asked for one PDF per container: a ZIP with
                            ' intZIPChoice 1, a TIFF with nonzero intTiFFChoice, or an MSG/EML
                            ' with intMSGChoice 1. For example, take an MSG with intMSGChoice 1 in
                            ' a run whose mode is neither SingleFiles nor Portfolio. It gives
                            ' True, clears FileFolder and lets FolderToPDF merge the attachments
                            ' into strOutPutFile. With intMSGChoice 0 it gives False, FileFolder
                            ' keeps the output folder, and that folder is appended to
                            ' strCombinedSubfolderOutputFile for the email step.
                            Dim bMergeFileStep1 As Boolean
2910:                       bMergeFileStep1 = (Not bPdfPortfolio And bEachContainer)
2920:                       If bMergeFileStep1 Then FileFolder = ""

2930:                       strIndividual = FolderToPDF(BackgroundWorker1, e, lbl, objFileInfo.AttachmentsFolder, bMergeFileStep1,
                                                        FileFolder, strOutPutFile, bZipFile,
                                                        False, False, strSourceFilesForMerger, "")
2940:                       If Not bMergeFileStep1 Then
2950:                           If strCombinedSubfolderOutputFile = "" Then
2960:                               strCombinedSubfolderOutputFile = FileFolder
2970:                           Else
2980:                               strCombinedSubfolderOutputFile = strCombinedSubfolderOutputFile & vbCrLf & FileFolder
2990:                           End If
3000:                       End If

3010:                   Else
3020:                       Dim strFileNames() As String
3030:                       Dim intAttachmentFileCount As Integer = 0

3040:                       strFileNames = GetAttachmentsInfo(objFileInfo.AttachmentsFolder, intAttachmentFileCount, strFile)

                            'write cover note and attch
3050:                       If bZipFile Then
3060:                           WriteCoverNotePdfPortfolio(strOutPutFile, strFile, strFileNames)
3070:                       End If

3080:                       If strFileNames.Count > 0 Then
3090:                           EmbedAttachmentToExistingPdfFile(strOutPutFile, strFileNames, "", 1, "")
3100:                       End If

3110:                   End If
3120:               End If

3130:               If Not strOutPutFile = "" Then
3140:                   If Not strOutPutFile = strIndividual Then
3150:                       strOutPutPDFFileName = Replace(strOutPutFile, ".PASSWORD", "")

3160:                       If My.Computer.FileSystem.FileExists(strOutPutPDFFileName) Then
3170:                           If strProcessedPDFFiles = "" Then
3180:                               strProcessedPDFFiles = strOutPutFile
3190:                           Else
3200:                               strProcessedPDFFiles = strProcessedPDFFiles & vbCrLf & strOutPutFile
3210:                           End If
3220:                       End If
3230:                   End If
3240:               End If

3250:               If Not strIndividual = "" Then
3260:                   If strProcessedPDFFiles = "" Then
3270:                       strProcessedPDFFiles = strIndividual
3280:                   Else
3290:                       strProcessedPDFFiles = strProcessedPDFFiles & vbCrLf & strIndividual
3300:                   End If

3310:                   ProcessedPDFFiles = strProcessedPDFFiles
3320:               End If

3330:               If Not bPdfPortfolio Then
3340:                   Dim arrProcessedPDFFiles = Split(strProcessedPDFFiles, vbCrLf)
3350:                   For Each strPDFFileName As String In arrProcessedPDFFiles
3410:                       AddPageNumberAndFooterCaption(strPDFFileName, PDFParameters)

3360:                       If Not objFileInfo.AttachmentsFolder = "" Then
3370:                           If Not ExportMode = enPDFExportMode.Portfolio Then
3380:                               EmbedUnsupportedAttachmentsToPdf(objFileInfo.AttachmentsFolder, strPDFFileName)
3390:                           End If
3400:                       End If

3420:                       ProcessPasswordAction(strPDFFileName, True)
3430:                   Next
3440:               End If
3450:           End If
3460:       Next

3470:       If strCombinedSubfolderOutputFile = "" Then
3480:           strCombinedSubfolderOutputFile = CombinedOutputFile
3490:       Else
3500:           strCombinedSubfolderOutputFile = CombinedOutputFile & vbCrLf & strCombinedSubfolderOutputFile
3510:       End If

3520:       If bPdfPortfolio Then
3530:           Dim arrFine() As String = Split(strProcessedPDFFiles, vbCrLf)
3540:           Dim bParentPdfConvert As Boolean = False
3550:           MergedPDF = PDFParameters.ParentPDFPath
3560:           If Not MergedPDF = "" Then
3570:               If (PerformPDFMerger(arrFine, strSourceFilesForMerger, MergedPDF, bParentPdfConvert, False)) Then
3710:                   AddPageNumberAndFooterCaption(MergedPDF, PDFParameters)

3580:                   If Not strGeneratedAttachmentsFolder = "" Then
3590:                       Dim arrGeneratedAttachmentsFolder() As String = Split(strGeneratedAttachmentsFolder, vbCrLf)
3600:                       For Each strAttachmentFolder In arrGeneratedAttachmentsFolder
3610:                           EmbedUnsupportedAttachmentsToPdf(strAttachmentFolder, MergedPDF)
3620:                       Next
3630:                   End If

3640:                   If Not StrMerged = "" Then
3650:                       Dim arrMerged = Split(StrMerged, vbCrLf)
3660:                       If Not My.Computer.FileSystem.FileExists(MergedPDF) Then
3670:                           WriteCoverNotePdfPortfolio(MergedPDF, "", arrMerged)
3680:                       End If
3690:                       EmbedAttachmentToExistingPdfFile(MergedPDF, arrMerged, "", 1, "")
3700:                   End If

3720:                   ProcessPasswordAction(MergedPDF, True)

3730:                   If PDFParameters.AttachToEmail Then
3740:                       AttachPDFsToMail(MergedPDF)
3750:                   End If
3760:               End If
3770:           End If
3780:       Else
3790:           If PDFParameters.AttachToEmail Then
3800:               If Not strCombinedSubfolderOutputFile = "" Then
3810:                   AttachPDFsToMail(strCombinedSubfolderOutputFile)
3820:               End If
3830:           End If
3840:       End If
3850:   End If

3860:   If Not e.Cancel Then
3870:       If Not PDFParameters.OutputFolderPath = "" Then
3880:           If My.Computer.FileSystem.DirectoryExists(PDFParameters.OutputFolderPath) Then
3890:               ExecuteShell(PDFParameters.OutputFolderPath)
3900:           End If
3910:       End If
3920:   End If

3930:   Exit Sub

' Reached for any runtime error not covered by an On Error Resume Next still in force.
' Err.Description, Err.Number, Erl and the fixed tag "FileToPDFMain.ToPDF" go to
' subGlobalErrorHandler, and Erl gives the label of the last labelled statement executed.
' Execution then falls through to End Sub, so the steps after the failing one are not performed
' for this run. These include the password action, the email attachment and opening the output
' folder.
PROC_ERR:
3940:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.ToPDF")
    End Sub

End Module
