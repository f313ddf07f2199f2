' Handles the Save button of an options dialog by turning the chosen output option into output
' paths on the shared PDFParameters.dicFiles entries, then closing the dialog with OK. In
' single-file mode it takes the first queued file. ZIP and multi-page TIFF input goes to its own
' initialization routine; any other file gets one output path, and MSG or EML messages are
' unpacked and the entry is re-keyed by the extracted file. In multiple-file mode it refreshes the
' queue and, for whichever option is checked, loops over every key. Each entry gets an output
' path, messages are flagged, and ZIP, MSG and EML contents are extracted. Only after every entry
' is prepared does it save the UI settings, set blnContinue and the optional output folder, and
' close; a cancelled folder or file dialog leaves the form open.
Imports System.Runtime.InteropServices

Imports PeldeNor.FileToPDFHelper

Imports PeldeNor.FileToPDFHelper.mGlobal

Imports PeldeNor.FileToPDFHelper.mDeclarations

Imports PeldeNor.FileToPDFHelper.mMain

Imports PeldeNor.FileToPDFHelper.mFileHandling

Partial Public Class frmShellOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses numbered lines with On Error GoTo so the handler can report the failing label through
    ''' Erl. blnIsFileSelected starts True and only a cancelled or empty dialog clears it; when it
    ''' is False the method exits after SaveUISettings without setting DialogResult or hiding, so
    ''' the user can pick again. In single-file mode lngProcessFilesCount stays 0 and
    ''' strOutputFolder stays empty unless a branch fills it. When no PDF name is typed, outputs are
    ''' named from the source file name with a ".pdf.tmp" suffix rather than a final ".pdf" name.
    ''' </summary>
    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
10:     On Error GoTo ErrorHandler

20:     Dim strSourceFileName As String = ""

30:     Dim strCurrentFilePDFFilePathOnly As String = ""

40:     Dim strAttachmentsFolder As String = ""

50:     Dim strCurrentFilePDFFilePathSubFolder As String = ""

60:     Dim objFileInfo As cFileInfo

70:     Dim blnIsFileSelected As Boolean = True

80:     Dim strXPath As String = ""

90:     Dim strConvertedPath As String = ""

100:    Dim lngProcessFilesCount As Integer = 0

110:    Dim strOutputFolder As String = ""

120:    If mMain.blnSingleFileMode = True Then

130:        strSourceFileName = (From kvp In PDFParameters.dicFiles Select kvp.Key).First()

140:        strCurrentFilePDFFilePathSubFolder = GetFileNameWithoutExtension(strSourceFileName)

150:        objFileInfo = PDFParameters.dicFiles.Item(strSourceFileName)

160:        If mMain.blnZipFile = True Then

170:            If strZipOrTiffFileName = "" Then

180:                strZipOrTiffFileName = strSourceFileName

190:            End If

200:            blnIsFileSelected = InitializeSingleZipConversionProcess(strZipOrTiffFileName, strOutputFolder)

210:        ElseIf mMain.blnMultiPagesTiffFile = True Then

220:            If strZipOrTiffFileName = "" Then

230:                strZipOrTiffFileName = strSourceFileName

240:            End If

250:            blnIsFileSelected = InitializeSingleTIFFConversionProcess(strZipOrTiffFileName, strOutputFolder)

260:        Else

270:            PDFParameters.PDFExportMode = enPDFExportMode.IndividuallyExportToPDF

280:            If optSingleSameFolder.Checked = True Then

290:                If Trim(tbSinglePDFName.Text) <> "" Then

300:                    strCurrentFilePDFFilePathOnly = fncClearEndSlash(fncGetFolderPath(strSourceFileName)) & "\" & mSupportingFunctions.EnsurePDFExtensionInFileNameOrPath(tbSinglePDFName.Text)

310:                Else

320:                    strCurrentFilePDFFilePathOnly = GetFilePathWithoutExtension(strSourceFileName) & ".pdf.tmp"

330:                End If

340:            ElseIf optSingleXSubFolder.Checked = True Then

350:                strXPath = GetXSubFolder(strSourceFileName)

360:                If Trim(tbSinglePDFName.Text) <> "" Then

370:                    strCurrentFilePDFFilePathOnly = fncClearEndSlash(strXPath) & "\" & mSupportingFunctions.EnsurePDFExtensionInFileNameOrPath(tbSinglePDFName.Text)

380:                Else

390:                    strCurrentFilePDFFilePathOnly = fncClearEndSlash(strXPath) & "\" & strCurrentFilePDFFilePathSubFolder & ".pdf.tmp"

400:                End If

410:            ElseIf optSingleConvertedSubFolder.Checked = True Then

420:                strConvertedPath = GetConvertedSubFolder(strSourceFileName)

430:                If Trim(tbSinglePDFName.Text) <> "" Then

440:                    strCurrentFilePDFFilePathOnly = fncClearEndSlash(strConvertedPath) & "\" & mSupportingFunctions.EnsurePDFExtensionInFileNameOrPath(tbSinglePDFName.Text)

450:                Else

460:                    strCurrentFilePDFFilePathOnly = fncClearEndSlash(strConvertedPath) & "\" & strCurrentFilePDFFilePathSubFolder & ".pdf.tmp"

470:                End If

480:            ElseIf optSingleCustomFolder.Checked = True Then

490:                SFD.FileName = GetFileNameWithoutExtension(strSourceFileName) & ".pdf"

500:                SFD.Filter = "PDF files (*.pdf)|*.pdf"

510:                If objUISettings.SingleFile_CustomFolder <> "" Then

520:                    If My.Computer.FileSystem.DirectoryExists(objUISettings.SingleFile_CustomFolder) Then

530:                        SFD.InitialDirectory = objUISettings.SingleFile_CustomFolder

540:                    End If

550:                End If

560:                If SFD.ShowDialog = DialogResult.OK Then

570:                    If SFD.FileName <> "" Then

580:                        strCurrentFilePDFFilePathOnly = mSupportingFunctions.EnsurePDFExtensionInFileNameOrPath(SFD.FileName)

590:                    Else

600:                        blnIsFileSelected = False

610:                    End If

620:                Else

630:                    blnIsFileSelected = False

640:                End If

650:            ElseIf optSingleAsEmailAttachment.Checked = True Then

660:                strAttachmentsFolder = GetTempSubFolder()

670:                If Trim(tbSinglePDFName.Text) <> "" Then

680:                    strCurrentFilePDFFilePathOnly = fncClearEndSlash(strAttachmentsFolder) & "\" & mSupportingFunctions.EnsurePDFExtensionInFileNameOrPath(tbSinglePDFName.Text)

690:                Else

700:                    strCurrentFilePDFFilePathOnly = fncClearEndSlash(strAttachmentsFolder) & "\" & strCurrentFilePDFFilePathSubFolder & ".pdf.tmp"

710:                End If

720:                PDFParameters.AttachToEmail = True

730:                PDFParameters.ParentPDFPath = strCurrentFilePDFFilePathOnly

740:            End If

750:            If optSingleAsEmailAttachment.Checked = False Then

760:                strOutputFolder = fncGetFolderPath(strCurrentFilePDFFilePathOnly)

770:            End If

780:            objFileInfo.OutputFile = strCurrentFilePDFFilePathOnly

790:            Dim intAttachmentsCount As Integer = 0

800:            If mWordAutomation.IsMsgFile(strSourceFileName) = True Then

810:                PDFParameters.dicFiles.Remove(strSourceFileName)

820:                strAttachmentsFolder = fncClearEndSlash(GetTempSubFolder())

830:                If objGlobalSettings.intMSGChoice = 1 Then

840:                    PDFParameters.PDFExportMode = enPDFExportMode.CombineToSinglePDF

850:                End If

860:                strSourceFileName = mWordAutomation.ExtractMSGFile3(strSourceFileName, strAttachmentsFolder, PDFParameters.PDFExportMode, False, intAttachmentsCount, -1, True)

870:                If objGlobalSettings.intMSGChoice <> 2 And intAttachmentsCount > 0 Then objFileInfo.AttachmentsFolder = strAttachmentsFolder

880:                objFileInfo.SourceFile = strSourceFileName

890:                objFileInfo.IsMsgEml = True

900:                If PDFParameters.dicFiles.ContainsKey(objFileInfo.SourceFile) = False Then PDFParameters.dicFiles.Add(objFileInfo.SourceFile, objFileInfo)

910:            ElseIf mWordAutomation.IsEmlFile(strSourceFileName) = True Then

920:                PDFParameters.dicFiles.Remove(strSourceFileName)

930:                strAttachmentsFolder = fncClearEndSlash(GetTempSubFolder())

940:                If objGlobalSettings.intMSGChoice = 1 Then

950:                    PDFParameters.PDFExportMode = enPDFExportMode.CombineToSinglePDF

960:                End If

970:                strSourceFileName = mWordAutomation.ExtractEmlFile3(strSourceFileName, strAttachmentsFolder, PDFParameters.PDFExportMode, False, intAttachmentsCount, -1, True)

980:                If objGlobalSettings.intMSGChoice <> 2 And intAttachmentsCount > 0 Then objFileInfo.AttachmentsFolder = strAttachmentsFolder

990:                objFileInfo.SourceFile = strSourceFileName

1000:               objFileInfo.IsMsgEml = True

1010:               If PDFParameters.dicFiles.ContainsKey(objFileInfo.SourceFile) = False Then PDFParameters.dicFiles.Add(objFileInfo.SourceFile, objFileInfo)

1020:           End If

1030:       End If

1040:   Else

1050:       Dim strAttachmentsPath As String = ""

1060:       UpdateFilesQueue()

1070:       lngProcessFilesCount = PDFParameters.dicFiles.Count

1080:       If lngProcessFilesCount = 0 Then

1090:           lblWarningMultiple.Text = "There are no files In the queue list To process!" & vbNewLine & "Try adding New files by clicking the '+' button or dragging from your windows folder"

1100:           Exit Sub

1110:       End If

1120:       Dim blnHasZIPMSGEML As Boolean
            ' Shared destination folder for the multiple-file branches. In the converted-subfolder
            ' branch it is computed once from the first key it sees, so every file lands in that
            ' first file's converted subfolder even when the sources sit in different folders.
            Dim strExportFolder As String = ""

1130:       If optMultipleSeparatePDFSameFolder.Checked = True Then
            ' The separate-PDF branches pair CombineFiles with IndividuallyExportToPDF, while the
            ' one-PDF branches pair MergeFiles with CombineToSinglePDF; keep both values in step
            ' when adding a branch.
            ActionType = enActionType.CombineFiles

1140:           PDFParameters.PDFExportMode = enPDFExportMode.IndividuallyExportToPDF

1150:           For Each strKey As String In PDFParameters.dicFiles.Keys
                ' The flag is declared outside the loop, so it must be reset for each key;
                ' otherwise a previous message or ZIP would make the following plain documents go
                ' through extraction too.
                blnHasZIPMSGEML = False

1160:               strAttachmentsPath = ""

1170:               strCurrentFilePDFFilePathOnly = GetFilePathWithoutExtension(strKey) & ".pdf.tmp"

1180:               If strOutputFolder = "" Then strOutputFolder = fncGetFolderPath(strCurrentFilePDFFilePathOnly)

1190:               objFileInfo = PDFParameters.dicFiles.Item(strKey)

1200:               If mWordAutomation.IsMsgFile(strKey) = True Or mWordAutomation.IsEmlFile(strKey) = True Then

1210:                   objFileInfo.IsMsgEml = True
                    ' Messages need their body and attachments pulled out before conversion, so
                    ' they are routed to the extraction step below as well as flagged on the
                    ' entry.
                    blnHasZIPMSGEML = True

1220:               End If
                ' ZIP archives are extracted too but, unlike messages, do not get IsMsgEml set.
                If mWordAutomation.IsZipFile(strKey) = True Then blnHasZIPMSGEML = True

1230:               objFileInfo.OutputFile = strCurrentFilePDFFilePathOnly
                ' The extraction returns the attachments folder and fills strAttachmentsPath.
                ' strAttachmentsPath was cleared at the top of the iteration, so a value left by
                ' an earlier file cannot leak in. When a path comes back, SourceFile points at it,
                ' while the dictionary key keeps the original file path. Entries are changed in
                ' place, never added or removed, because changing the dictionary inside a For Each
                ' over its Keys would throw.
                If blnHasZIPMSGEML = True Then

1240:                   objFileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML2(strKey, strAttachmentsPath, PDFParameters.PDFExportMode, -1, False)

1250:                   If strAttachmentsPath <> "" Then

1260:                       objFileInfo.SourceFile = strAttachmentsPath

1270:                   End If
                End If

1280:           Next

1290:       ElseIf optMultipleSeparateConvertedSubFolder.Checked = True Then
            ' Each file keeps its own name but goes into one converted subfolder. After the loop
            ' strOutputFolder takes that folder, so it can become the output folder shown later.
            ActionType = enActionType.CombineFiles

1300:           PDFParameters.PDFExportMode = enPDFExportMode.IndividuallyExportToPDF

1310:           For Each strKey As String In PDFParameters.dicFiles.Keys
                ' Cleared per key, as in the same-folder loop, so extraction is decided only by
                ' the current file's type.
                blnHasZIPMSGEML = False

1320:               strAttachmentsPath = ""

1330:               If strExportFolder = "" Then

1340:                   strExportFolder = GetConvertedSubFolder(strKey)

1350:               End If

1360:               strCurrentFilePDFFilePathSubFolder = GetFileNameWithoutExtension(strKey)

1370:               strCurrentFilePDFFilePathOnly = fncClearEndSlash(strExportFolder) & "\" & strCurrentFilePDFFilePathSubFolder & ".pdf.tmp"

1380:               objFileInfo = PDFParameters.dicFiles.Item(strKey)

1390:               If mWordAutomation.IsMsgFile(strKey) = True Or mWordAutomation.IsEmlFile(strKey) = True Then

1400:                   objFileInfo.IsMsgEml = True
                    ' Marks MSG and EML inputs for extraction into their parts.
                    blnHasZIPMSGEML = True

1410:               End If
                ' A ZIP input needs extraction but is not a message.
                If mWordAutomation.IsZipFile(strKey) = True Then blnHasZIPMSGEML = True

1420:               objFileInfo.OutputFile = strCurrentFilePDFFilePathOnly
                ' Same extraction step as the other loops; a returned path replaces the source for
                ' conversion while OutputFile already points into the converted subfolder.
                If blnHasZIPMSGEML = True Then

1430:                   objFileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML2(strKey, strAttachmentsPath, PDFParameters.PDFExportMode, -1, False)

1440:                   If strAttachmentsPath <> "" Then

1450:                       objFileInfo.SourceFile = strAttachmentsPath

1460:                   End If
                End If

1470:           Next

1480:           strOutputFolder = strExportFolder

1490:       ElseIf optMultipleSeparateCustomFolder.Checked = True Then
            ' The folder browser starts at the saved custom folder only if that folder still
            ' exists. If it is cancelled, no entry is touched, strExportFolder stays empty, and
            ' strOutputFolder is therefore set to "" below.
            ActionType = enActionType.CombineFiles

1500:           PDFParameters.PDFExportMode = enPDFExportMode.IndividuallyExportToPDF

1510:           Dim myResult As DialogResult

1520:           FBD.Description = "Choose a folder to which the PDF files will be saved to"

1530:           If objUISettings.MultipleFiles_CustomFolder <> "" Then

1540:               If My.Computer.FileSystem.DirectoryExists(objUISettings.MultipleFiles_CustomFolder) Then

1550:                   FBD.SelectedPath = objUISettings.MultipleFiles_CustomFolder

1560:               End If

1570:           End If

1580:           FBD.ShowNewFolderButton = True

1590:           myResult = FBD.ShowDialog()

1600:           If myResult = DialogResult.OK Then

1610:               strExportFolder = FBD.SelectedPath

1620:               For Each strKey As String In PDFParameters.dicFiles.Keys
                    ' Reset for every key so each file's extraction depends on its own type only.
                    blnHasZIPMSGEML = False

1630:                   strAttachmentsPath = ""

1640:                   strCurrentFilePDFFilePathSubFolder = GetFileNameWithoutExtension(strKey)

1650:                   strCurrentFilePDFFilePathOnly = fncClearEndSlash(strExportFolder) & "\" & strCurrentFilePDFFilePathSubFolder & ".pdf.tmp"

1660:                   objFileInfo = PDFParameters.dicFiles.Item(strKey)

1670:                   If mWordAutomation.IsMsgFile(strKey) = True Or mWordAutomation.IsEmlFile(strKey) = True Then

1680:                       objFileInfo.IsMsgEml = True
                        ' Flags the message and sends it to extraction.
                        blnHasZIPMSGEML = True

1690:                   End If
                    ' ZIP archives also go through extraction.
                    If mWordAutomation.IsZipFile(strKey) = True Then blnHasZIPMSGEML = True

1700:                   objFileInfo.OutputFile = strCurrentFilePDFFilePathOnly
                    ' Runs only for ZIP, MSG or EML keys; plain files keep their original
                    ' SourceFile.
                    If blnHasZIPMSGEML = True Then

1710:                       objFileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML2(strKey, strAttachmentsPath, PDFParameters.PDFExportMode, -1, False)

1720:                       If strAttachmentsPath <> "" Then

1730:                           objFileInfo.SourceFile = strAttachmentsPath

1740:                       End If
                    End If

1750:               Next

1760:           Else

1770:               blnIsFileSelected = False

1780:           End If

1790:           strOutputFolder = strExportFolder

1800:       ElseIf optMultipleSeparateEmailAttachment.Checked = True Then
            ' All separate PDFs go into a temp subfolder for attaching to an email. Here
            ' ParentPDFPath holds that folder, not a file path as in the merged branches.
            ' strOutputFolder is cleared because there is no user folder to show.
            ActionType = enActionType.CombineFiles

1810:           PDFParameters.PDFExportMode = enPDFExportMode.IndividuallyExportToPDF

1820:           PDFParameters.AttachToEmail = True

1830:           strExportFolder = GetTempSubFolder()

1840:           PDFParameters.ParentPDFPath = strExportFolder

1850:           For Each strKey As String In PDFParameters.dicFiles.Keys
                ' Reset per key for the same reason as in the other loops.
                blnHasZIPMSGEML = False

1860:               strAttachmentsPath = ""

1870:               strCurrentFilePDFFilePathOnly = fncClearEndSlash(strExportFolder) & "\" & GetFileNameWithoutExtension(strKey) & ".pdf.tmp"

1880:               objFileInfo = PDFParameters.dicFiles.Item(strKey)

1890:               If mWordAutomation.IsMsgFile(strKey) = True Or mWordAutomation.IsEmlFile(strKey) = True Then

1900:                   objFileInfo.IsMsgEml = True
                    ' Message files are flagged and extracted like in the other branches.
                    blnHasZIPMSGEML = True

1910:               End If
                ' A ZIP archive sets only the extraction flag.
                If mWordAutomation.IsZipFile(strKey) = True Then blnHasZIPMSGEML = True

1920:               objFileInfo.OutputFile = strCurrentFilePDFFilePathOnly
                ' The extracted path replaces SourceFile only when the call reports one.
                If blnHasZIPMSGEML = True Then

1930:                   objFileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML2(strKey, strAttachmentsPath, PDFParameters.PDFExportMode, -1, False)

1940:                   If strAttachmentsPath <> "" Then

1950:                       objFileInfo.SourceFile = strAttachmentsPath

1960:                   End If
                End If

1970:           Next

1980:           strOutputFolder = ""

1990:       ElseIf optMultipleOnePDFSameFolder.Checked = True Then

2000:           PDFParameters.PDFExportMode = enPDFExportMode.CombineToSinglePDF
            ' The final merged file goes in the first queued file's folder and is named from
            ' tbOnePDFName together with the queue count. Each input is first converted to an
            ' intermediate ".pdf.tmp" in a temp subfolder. ParentPDFPath keeps the merged target,
            ' and strCurrentFilePDFFilePathOnly is then reused for the per-file paths.
            ActionType = enActionType.MergeFiles

2010:           strSourceFileName = (From kvp In PDFParameters.dicFiles Select kvp.Key).First()

2020:           strExportFolder = fncGetFolderPath(strSourceFileName)

2030:           strCurrentFilePDFFilePathOnly = fncClearEndSlash(strExportFolder) & "\" & EnsureOnePDFFileName(tbOnePDFName.Text, lngProcessFilesCount)

2040:           PDFParameters.ParentPDFPath = strCurrentFilePDFFilePathOnly

2050:           strAttachmentsFolder = GetTempSubFolder()

2060:           For Each strKey As String In PDFParameters.dicFiles.Keys
                ' Cleared per key before the null check, so a skipped entry leaves no stale flag
                ' behind.
                blnHasZIPMSGEML = False

2070:               strAttachmentsPath = ""

2080:               strCurrentFilePDFFilePathOnly = fncClearEndSlash(strAttachmentsFolder) & "\" & GetFileNameWithoutExtension(strKey) & ".pdf.tmp"

2090:               objFileInfo = PDFParameters.dicFiles.Item(strKey)

2100:               If Not objFileInfo Is Nothing Then

2110:                   If mWordAutomation.IsMsgFile(strKey) = True Or mWordAutomation.IsEmlFile(strKey) = True Then

2120:                       objFileInfo.IsMsgEml = True
                        ' Messages in a merge are also unpacked so their parts can go into the
                        ' combined PDF.
                        blnHasZIPMSGEML = True

2130:                   End If
                    ' ZIP contents are extracted before merging.
                    If mWordAutomation.IsZipFile(strKey) = True Then blnHasZIPMSGEML = True

2140:                   objFileInfo.OutputFile = strCurrentFilePDFFilePathOnly
                    ' The Nothing check above means entries without a cFileInfo value are skipped
                    ' entirely: they get no output path and no extraction.
                    If blnHasZIPMSGEML = True Then

2150:                       objFileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML2(strKey, strAttachmentsPath, PDFParameters.PDFExportMode, -1, False)

2160:                       If strAttachmentsPath <> "" Then

2170:                           objFileInfo.SourceFile = strAttachmentsPath

2180:                       End If
                    End If

2190:               End If

2200:           Next

2210:           strOutputFolder = strExportFolder

2220:       ElseIf optMultipleOnePDFConvertedSubfolder.Checked = True Then
            ' The merged file goes into the converted subfolder derived from the first queued
            ' file, not from each file's own location.
            ActionType = enActionType.MergeFiles

2230:           PDFParameters.PDFExportMode = enPDFExportMode.CombineToSinglePDF

2240:           strSourceFileName = (From kvp In PDFParameters.dicFiles Select kvp.Key).First()

2250:           strExportFolder = GetConvertedSubFolder(strSourceFileName)

2260:           strCurrentFilePDFFilePathOnly = fncClearEndSlash(strExportFolder) & "\" & EnsureOnePDFFileName(tbOnePDFName.Text, lngProcessFilesCount)

2270:           PDFParameters.ParentPDFPath = strCurrentFilePDFFilePathOnly

2280:           strAttachmentsFolder = GetTempSubFolder()

2290:           For Each strKey As String In PDFParameters.dicFiles.Keys
                ' Reset so one message or ZIP does not force extraction on the files after it.
                blnHasZIPMSGEML = False

2300:               strAttachmentsPath = ""

2310:               strCurrentFilePDFFilePathOnly = fncClearEndSlash(strAttachmentsFolder) & "\" & GetFileNameWithoutExtension(strKey) & ".pdf.tmp"

2320:               objFileInfo = PDFParameters.dicFiles.Item(strKey)

2330:               If Not objFileInfo Is Nothing Then

2340:                   If mWordAutomation.IsMsgFile(strKey) = True Or mWordAutomation.IsEmlFile(strKey) = True Then

2350:                       objFileInfo.IsMsgEml = True
                        ' Flags the message entry for extraction.
                        blnHasZIPMSGEML = True

2360:                   End If
                    ' ZIP archives join the extraction path.
                    If mWordAutomation.IsZipFile(strKey) = True Then blnHasZIPMSGEML = True

2370:                   objFileInfo.OutputFile = strCurrentFilePDFFilePathOnly
                    ' A reported extraction path becomes the conversion source; the intermediate
                    ' output still goes to the temp subfolder.
                    If blnHasZIPMSGEML = True Then

2380:                       objFileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML2(strKey, strAttachmentsPath, PDFParameters.PDFExportMode, -1, False)

2390:                       If strAttachmentsPath <> "" Then

2400:                           objFileInfo.SourceFile = strAttachmentsPath

2410:                       End If
                    End If

2420:               End If

2430:           Next

2440:           strOutputFolder = strExportFolder

2450:       ElseIf optMultipleOnePDFCustomFolder.Checked = True Then
            ' Asks for the merged file name with a save dialog that defaults to
            ' "MergedDocuments.pdf". ParentPDFPath is rebuilt from the chosen name without its
            ' extension through EnsureOnePDFFileName with a count of 0, rather than taken straight
            ' from SFD.FileName. If the dialog is cancelled, no entry is prepared and the form
            ' stays open.
            ActionType = enActionType.MergeFiles

2460:           PDFParameters.PDFExportMode = enPDFExportMode.CombineToSinglePDF

2470:           SFD.Filter = "PDF files (*.pdf)|*.pdf"

2480:           SFD.FileName = "MergedDocuments.pdf"

2490:           If SFD.ShowDialog = DialogResult.OK Then

2500:               strCurrentFilePDFFilePathOnly = SFD.FileName

2510:               strExportFolder = fncGetFolderPath(strCurrentFilePDFFilePathOnly)

2520:               strCurrentFilePDFFilePathSubFolder = GetFileNameWithoutExtension(strCurrentFilePDFFilePathOnly)

2530:               PDFParameters.ParentPDFPath = fncClearEndSlash(strExportFolder) & "\" & EnsureOnePDFFileName(strCurrentFilePDFFilePathSubFolder, 0)

2540:               strAttachmentsFolder = GetTempSubFolder()

2550:               For Each strKey As String In PDFParameters.dicFiles.Keys
                    ' Reset for every key inside the confirmed-dialog path.
                    blnHasZIPMSGEML = False

2560:                   strAttachmentsPath = ""

2570:                   strCurrentFilePDFFilePathOnly = fncClearEndSlash(strAttachmentsFolder) & "\" & GetFileNameWithoutExtension(strKey) & ".pdf.tmp"

2580:                   objFileInfo = PDFParameters.dicFiles.Item(strKey)

2590:                   If Not objFileInfo Is Nothing Then

2600:                       If mWordAutomation.IsMsgFile(strKey) = True Or mWordAutomation.IsEmlFile(strKey) = True Then

2610:                           objFileInfo.IsMsgEml = True
                            ' Message entries are marked and extracted.
                            blnHasZIPMSGEML = True

2620:                       End If
                        ' A ZIP also triggers extraction without the message flag.
                        If mWordAutomation.IsZipFile(strKey) = True Then blnHasZIPMSGEML = True

2630:                       objFileInfo.OutputFile = strCurrentFilePDFFilePathOnly
                        ' The same in-place update as the other loops; the temp intermediate path
                        ' was set just above.
                        If blnHasZIPMSGEML = True Then

2640:                           objFileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML2(strKey, strAttachmentsPath, PDFParameters.PDFExportMode, -1, False)

2650:                           If strAttachmentsPath <> "" Then

2660:                               objFileInfo.SourceFile = strAttachmentsPath

2670:                           End If
                        End If

2680:                   End If

2690:               Next

2700:               strOutputFolder = strExportFolder

2710:           Else

2720:               blnIsFileSelected = False

2730:               strOutputFolder = ""

2740:           End If

2750:       ElseIf optMultipleOnePDFEmailAttachment.Checked = True Then
            ' Both the per-file intermediates and the merged file live in the same temp subfolder.
            ' ParentPDFPath is the merged file inside it, and strOutputFolder is cleared since
            ' nothing is saved to a user folder.
            ActionType = enActionType.MergeFiles

2760:           PDFParameters.PDFExportMode = enPDFExportMode.CombineToSinglePDF

2770:           PDFParameters.AttachToEmail = True

2780:           strExportFolder = GetTempSubFolder()

2790:           strCurrentFilePDFFilePathOnly = fncClearEndSlash(strExportFolder) & "\" & EnsureOnePDFFileName(tbOnePDFName.Text, lngProcessFilesCount)

2800:           PDFParameters.ParentPDFPath = strCurrentFilePDFFilePathOnly

2810:           For Each strKey As String In PDFParameters.dicFiles.Keys
                ' Cleared per key so extraction follows each file's own type.
                blnHasZIPMSGEML = False

2820:               strAttachmentsPath = ""

2830:               strCurrentFilePDFFilePathOnly = fncClearEndSlash(strExportFolder) & "\" & GetFileNameWithoutExtension(strKey) & ".pdf.tmp"

2840:               objFileInfo = PDFParameters.dicFiles.Item(strKey)

2850:               If Not objFileInfo Is Nothing Then

2860:                   If mWordAutomation.IsMsgFile(strKey) = True Or mWordAutomation.IsEmlFile(strKey) = True Then

2870:                       objFileInfo.IsMsgEml = True
                        ' Flags messages for unpacking before the merge.
                        blnHasZIPMSGEML = True

2880:                   End If
                    ' ZIP archives are unpacked too.
                    If mWordAutomation.IsZipFile(strKey) = True Then blnHasZIPMSGEML = True

2890:                   objFileInfo.OutputFile = strCurrentFilePDFFilePathOnly
                    ' Substitutes the extracted path as the source when one is returned.
                    If blnHasZIPMSGEML = True Then

2900:                       objFileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML2(strKey, strAttachmentsPath, PDFParameters.PDFExportMode, -1, False)

2910:                       If strAttachmentsPath <> "" Then

2920:                           objFileInfo.SourceFile = strAttachmentsPath

2930:                       End If
                    End If

2940:               End If

2950:           Next

2960:           strOutputFolder = ""

2970:       End If

2980:   End If

2990:   SaveUISettings()

3000:   PDFParameters.blnContinue = True

3010:   If blnIsFileSelected = True Then

3020:       If chkShowOutput.Visible = True Then

3030:           If strOutputFolder <> "" Then

3040:               PDFParameters.OutputFolderPath = strOutputFolder

3050:           End If

3060:       End If

3070:       Me.DialogResult = System.Windows.Forms.DialogResult.OK

3080:   Else

3090:       Exit Sub

3100:   End If

3110:   Me.Hide()

3120:   Exit Sub

' Reached only through On Error, because the Exit Sub before it stops normal fall-through. Erl
' gives the last numbered label passed; for example, a failure inside the extraction call of the
' same-folder loop reports 1240. The handler sets no DialogResult, so the form stays open after
' the error is reported.
ErrorHandler:
3130:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cmdSave_Click")

    End Sub

End Class
