' Prepares a single ZIP archive for PDF conversion from the shell options form. It unpacks the
' archive into a fresh temporary folder and registers every supported extracted file in the shared
' PDFParameters.dicFiles table. It then reads which output radio option is checked and writes the
' export mode, email flag, combined PDF path and each file's temporary output path into that
' shared state. The caller gets the output folder and a go/no-go flag. The converter must run
' after this call, because this method clears and refills the table it reads.
Imports System.IO
Imports PeldeNor.FileToPDFHelper

Partial Public Class frmShellOptions
    Inherits System.Windows.Forms.Form

    Private Function InitializeSingleZipConversionProcess(ByVal strZipFile As String, ByRef strOutputFolder As String) As Boolean
10:     On Error GoTo ErrorHandler
20:     Dim strConvertingFile As String = ""
30:     Dim strTempPDFFolder As String = ""
40:     Dim strTempZipPDFFolder As String = ""
50:     Dim strConversionDelimiter As String = ""
60:     Dim objFileParameters As FileToPDFHelper.mMain.cFileInfo
70:     Dim bolContinue As Boolean = True
80:     Dim strRecentDocument As String = ""
90:     Dim strPDFExportFolder As String = ""
100:    Dim intConvertedFileCounter As Integer = 0
110:    Dim strCustomPDFExportFolder As String = ""
120:    Dim strZipPDFFileName As String = ""
130:    Dim dirTempPDFFolder As DirectoryInfo = Nothing
140:    Dim objFile As FileInfo = Nothing
150:    Dim strZipPDFFolder As String = ""
160:    Dim strTempZipPDFSubFolder As String = ""
170:    Dim strCustomZipPDFExportFolder As String = ""
180:    Dim enZIPExportMode As mGlobal.enPDFExportMode

190:    PDFParameters.dicFiles.Clear()
200:    strZipPDFFileName = mFileHandling.GetFileNameWithoutExtension(strZipFile)
210:    strZipPDFFolder = mFileHandling.fncGetFolderPath(strZipFile)
220:    strTempZipPDFFolder = fncClearEndSlash(mFileHandling.GetTempSubFolder())

230:    If objGlobalSettings.intZIPChoice = 0 Then
240:        enZIPExportMode = mGlobal.enPDFExportMode.OnePDFPerFile
250:    Else
260:        enZIPExportMode = mGlobal.enPDFExportMode.OnePDFPerZIP
270:    End If

280:    mWordAutomation.ExtractZipFile(strZipFile, strTempZipPDFFolder, enZIPExportMode, False, CType(-1, mGlobal.enPDFExportMode), False, "")

290:    If My.Computer.FileSystem.DirectoryExists(strTempZipPDFFolder) Then
300:        dirTempPDFFolder = My.Computer.FileSystem.GetDirectoryInfo(strTempZipPDFFolder)

310:        If (dirTempPDFFolder IsNot Nothing) Then
320:            For Each objFile In dirTempPDFFolder.GetFiles()
330:                strConvertingFile = objFile.FullName

340:                If mFileExtension.IsFileExtensionSupported(strConvertingFile) Then 'Is supported file?
350:                    objFileParameters = New FileToPDFHelper.mMain.cFileInfo()
360:                    objFileParameters.SourceFile = strConvertingFile

                        ' The table is keyed by full source path. Dictionary.Add raises an error
                        ' on a repeated key, and under On Error that would jump to the handler and
                        ' abandon the whole job. The check skips a repeat instead, so each source
                        ' file is queued once.
                        If Not PDFParameters.dicFiles.ContainsKey(objFileParameters.SourceFile) Then
370:                        PDFParameters.dicFiles.Add(objFileParameters.SourceFile, objFileParameters)
                        End If
380:                End If
390:            Next
400:        End If

410:        dirTempPDFFolder = Nothing
420:    End If

430:    intConvertedFileCounter = PDFParameters.dicFiles.Count
440:    If (intConvertedFileCounter > 0) Then
450:        If optMultipleSeparatePDFSameFolderZIP.Checked Then
460:            PDFParameters.PDFExportMode = mGlobal.enPDFExportMode.OnePDFPerFile

470:            For Each strConvertingFile In PDFParameters.dicFiles.Keys
480:                strTempPDFFolder = fncClearEndSlash(strZipPDFFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strConvertingFile) & ".pdf.tmp"
490:                objFileParameters = PDFParameters.dicFiles.Item(strConvertingFile)
500:                objFileParameters.OutputFile = strTempPDFFolder
510:            Next

520:            strOutputFolder = strZipPDFFolder

530:        ElseIf optMultipleSeparateXSubFolderZIP.Checked Then
540:            PDFParameters.PDFExportMode = mGlobal.enPDFExportMode.OnePDFPerFile
550:            strCustomPDFExportFolder = mFileHandling.GetXSubFolder(strZipFile)

560:            For Each strConvertingFile In PDFParameters.dicFiles.Keys
570:                strConversionDelimiter = mFileHandling.GetFileNameWithoutExtension(strConvertingFile)

580:                strTempPDFFolder = fncClearEndSlash(strCustomPDFExportFolder) & "\" & strConversionDelimiter & ".pdf.tmp"
590:                objFileParameters = PDFParameters.dicFiles.Item(strConvertingFile)
600:                objFileParameters.OutputFile = strTempPDFFolder
610:            Next

620:            strOutputFolder = strCustomPDFExportFolder

630:        ElseIf optMultipleSeparateCustomFolderZIP.Checked Then
640:            PDFParameters.PDFExportMode = mGlobal.enPDFExportMode.OnePDFPerFile

650:            'New prompt for Zip File output
660:            FBD.Description = "Choose a folder to which the PDF files will be saved to"
670:            If (objUISettings.ZipFile_CustomFolder <> "") Then
680:                If (My.Computer.FileSystem.DirectoryExists(objUISettings.ZipFile_CustomFolder) = True) Then
690:                    FBD.SelectedPath = objUISettings.ZipFile_CustomFolder
700:                End If
710:            End If
720:            FBD.ShowNewFolderButton = True
730:            Dim dlgResult As DialogResult = FBD.ShowDialog()

740:            If (dlgResult = DialogResult.OK) Then
750:                strCustomPDFExportFolder = FBD.SelectedPath
760:                For Each strConvertingFile In PDFParameters.dicFiles.Keys
770:                    strConversionDelimiter = mFileHandling.GetFileNameWithoutExtension(strConvertingFile)

780:                    strTempPDFFolder = fncClearEndSlash(strCustomPDFExportFolder) & "\" & strConversionDelimiter & ".pdf.tmp"
790:                    objFileParameters = PDFParameters.dicFiles.Item(strConvertingFile)
800:                    objFileParameters.OutputFile = strTempPDFFolder
810:                Next

820:                strOutputFolder = strCustomPDFExportFolder
830:            Else
840:                bolContinue = False
850:            End If

860:        ElseIf optMultipleSeparateEmailAttachmentZIP.Checked Then
870:            PDFParameters.PDFExportMode = mGlobal.enPDFExportMode.OnePDFPerFile
880:            PDFParameters.AttachToEmail = True

890:            strCustomPDFExportFolder = mFileHandling.GetTempPDFSubFolder(strTempZipPDFFolder)
900:            PDFParameters.ParentPDFPath = strCustomPDFExportFolder
910:            For Each strConvertingFile In PDFParameters.dicFiles.Keys
920:                strTempPDFFolder = fncClearEndSlash(strCustomPDFExportFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strConvertingFile) & ".pdf.tmp"
930:                objFileParameters = PDFParameters.dicFiles.Item(strConvertingFile)
940:                objFileParameters.OutputFile = strTempPDFFolder
950:            Next

960:            strOutputFolder = ""


970:        ElseIf optMultipleOnePDFSameFolderZIP.Checked Then
980:            PDFParameters.PDFExportMode = mGlobal.enPDFExportMode.OnePDFPerZIP
990:            strConvertingFile = PDFParameters.dicFiles.First.Key
1000:           strCustomPDFExportFolder = fncClearEndSlash(strZipPDFFolder)
1010:           strTempPDFFolder = fncClearEndSlash(strCustomPDFExportFolder) & "\" & mFileHandling.EnsureOnePDFFileName(tbOnePDFNameZIP.Text, 0)
1020:           PDFParameters.ParentPDFPath = strTempPDFFolder
1030:           strTempZipPDFSubFolder = mFileHandling.GetTempPDFSubFolder(strTempZipPDFFolder)

1040:           For Each strConvertingFile In PDFParameters.dicFiles.Keys
1050:               strTempPDFFolder = fncClearEndSlash(strTempZipPDFSubFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strConvertingFile) & ".pdf.tmp"
1060:               objFileParameters = PDFParameters.dicFiles.Item(strConvertingFile)
1070:               If objFileParameters IsNot Nothing Then
1080:                   objFileParameters.OutputFile = strTempPDFFolder
1090:               End If
1100:           Next

1110:           strOutputFolder = strCustomPDFExportFolder

1120:       ElseIf optMultipleOnePDFXSubfolderZIP.Checked Then
1130:           PDFParameters.PDFExportMode = mGlobal.enPDFExportMode.OnePDFPerZIP
1140:           strConvertingFile = PDFParameters.dicFiles.First.Key
1150:           strCustomPDFExportFolder = mFileHandling.GetXSubFolder(strZipFile)
1160:           strTempPDFFolder = fncClearEndSlash(strCustomPDFExportFolder) & "\" & mFileHandling.EnsureOnePDFFileName(tbOnePDFNameZIP.Text, 0)
1170:           PDFParameters.ParentPDFPath = strTempPDFFolder
1180:           strTempZipPDFSubFolder = mFileHandling.GetTempPDFSubFolder(strTempZipPDFFolder)

1190:           For Each strConvertingFile In PDFParameters.dicFiles.Keys
1200:               strTempPDFFolder = fncClearEndSlash(strTempZipPDFSubFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strConvertingFile) & ".pdf.tmp"
1210:               objFileParameters = PDFParameters.dicFiles.Item(strConvertingFile)
1220:               If objFileParameters IsNot Nothing Then
1230:                   objFileParameters.OutputFile = strTempPDFFolder
1240:               End If
1250:           Next

1260:           strOutputFolder = strCustomPDFExportFolder

1270:       ElseIf optMultipleOnePDFCustomFolderZIP.Checked Then
1280:           PDFParameters.PDFExportMode = mGlobal.enPDFExportMode.OnePDFPerZIP
1290:           SFD.Filter = "PDF files (*.pdf)|*.pdf"
1300:           SFD.FileName = strZipPDFFileName

1310:           If SFD.ShowDialog() = DialogResult.OK Then
1320:               strTempPDFFolder = SFD.FileName
1330:               PDFParameters.ParentPDFPath = fncClearEndSlash(mFileHandling.fncGetFolderPath(strTempPDFFolder)) & "\" & mFileHandling.EnsureOnePDFFileName(mFileHandling.fncGetFileName(strTempPDFFolder), 0)

1340:               Dim strTempPDFFile As String = ""
1350:               strTempZipPDFSubFolder = mFileHandling.GetTempPDFSubFolder(strTempZipPDFFolder)

1360:               For Each strConvertingFile In PDFParameters.dicFiles.Keys
1370:                   strTempPDFFile = fncClearEndSlash(strTempZipPDFSubFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strConvertingFile) & ".pdf.tmp"
1380:                   objFileParameters = PDFParameters.dicFiles.Item(strConvertingFile)

1390:                   If objFileParameters IsNot Nothing Then
1400:                       objFileParameters.OutputFile = strTempPDFFile
1410:                   End If
1420:               Next

1430:               strOutputFolder = mFileHandling.fncGetFolderPath(strTempPDFFolder)
1440:           Else
1450:               bolContinue = False
1460:           End If
1470:       ElseIf optMultipleOnePDFEmailAttachmentZIP.Checked Then
1480:           PDFParameters.PDFExportMode = mGlobal.enPDFExportMode.OnePDFPerZIP
1490:           PDFParameters.AttachToEmail = True
1500:           strCustomPDFExportFolder = mFileHandling.GetTempPDFSubFolder(strTempZipPDFFolder)
1510:           strTempPDFFolder = fncClearEndSlash(strCustomPDFExportFolder) & "\" & mFileHandling.EnsureOnePDFFileName(tbOnePDFNameZIP.Text, 0)
1520:           PDFParameters.ParentPDFPath = strTempPDFFolder

1530:           For Each strConvertingFile In PDFParameters.dicFiles.Keys
1540:               strTempPDFFolder = fncClearEndSlash(strCustomPDFExportFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strConvertingFile) & ".pdf.tmp"
1550:               objFileParameters = PDFParameters.dicFiles.Item(strConvertingFile)
1560:               If objFileParameters IsNot Nothing Then
1570:                   objFileParameters.OutputFile = strTempPDFFolder
1580:               End If
1590:           Next
1600:           strOutputFolder = ""
1610:       End If
1620:   End If

1630:   If (Not bolContinue) Then
1640:       If (My.Computer.FileSystem.DirectoryExists(strTempZipPDFFolder)) Then
1650:           My.Computer.FileSystem.DeleteDirectory(strTempZipPDFFolder, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
1660:       End If
1670:   End If
1680:   Return bolContinue
' Any runtime error in the numbered lines jumps here, and Erl() reports the numbered line that
' failed to the global handler together with the method name. The normal path leaves through
' Return before reaching this label. After the handler runs, execution falls through to End
' Function without an explicit Return, so the caller receives the default Boolean, False, and
' treats the job as not started. The temporary extraction folder is not removed on this path.
ErrorHandler:
1700:   mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.InitializeSingleZipConversionProcess")
    End Function

End Class
