' Two entry points prepare the shared PDFParameters state for a conversion run and then hand off
' to a modal progress dialog. Both first load the default watermark, security and Bates templates
' named in objGlobalSettings from the templates folder, then set blnPasswordOrWatermarkAction.
' Next they decide the export mode, the temporary .pdf.tmp output paths and the attachment folders
' for the entries in PDFParameters.dicFiles. In single-file mode, an MSG or EML entry is replaced
' by one keyed on the file that extraction returns. A new frmProgress is shown only after all of
' this state is set. After the dialog closes, QuickPDF renames the outputs listed in
' ProcessedPDFFiles through RenameToPDFAfterCancellation.
Imports PeldeNor.FileToPDFHelper.mGlobal
Imports PeldeNor.FileToPDFHelper.mFileHandling
Imports PeldeNor.FileToPDFHelper.mErrorHandling
Imports PeldeNor.FileToPDFHelper.mGlobal.GlobalSettings
Imports PeldeNor.FileToPDFHelper.mUsageHistory
Imports PeldeNor.FileToPDFHelper.mWordAutomation
Imports PeldeNor.FileToPDFHelper.mMain
Imports PeldeNor.FileToPDFHelper.mMain.PDFParameters
Imports PeldeNor.FileToPDFHelper.mMain.InputParameters
Imports PeldeNor.FileToPDFHelper.mTemplatesWatermark
Imports PeldeNor.FileToPDFHelper.mTemplatesSecurity
Imports PeldeNor.FileToPDFHelper.mTemplatesBates

Partial Public Module mMain

#Region "Email as PDF"

    ''' <summary>
    ''' Prepares a conversion whose result is meant for email, so every branch sets AttachToEmail to
    ''' True and writes its outputs into the temp subfolder. In single-file mode the single output
    ''' is named after the input. Otherwise intEmailChoice selects the layout: 0 gives one PDF per
    ''' file, 1 merges the files into one PDF named EmailOnePDFName, and any other value gives a
    ''' portfolio named EmailPortfolioName.
    ''' </summary>
    Public Sub EmailPDF()
10:     On Error GoTo ErrHandler

20:     Dim strFileToConvert As String = ""
30:     Dim strOutputFilePath As String = ""
40:     Dim strEmailFolder As String = ""
60:     Dim strFileName As String = ""

80:     Dim objFileInfo As cFileInfo

        ' Reused for all three template loads. Each path is the templates folder, a backslash, the
        ' configured name and a type extension, so a watermark name "Draft" resolves to
        ' <templates>\Draft.wprofile. A blank or whitespace-only name skips the load and leaves
        ' the matching PDFParameters value untouched.
        Dim DefaultTemplatePath As String = ""

90:     If Trim(objGlobalSettings.DefaultTemplateWatermark) <> "" Then


100:        DefaultTemplatePath = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateWatermark & ".wprofile"

110:        PDFParameters.PDFWatermark = LoadTemplateWatermark(DefaultTemplatePath)

120:    End If

130:    If Trim(objGlobalSettings.DefaultTemplateSecurity) <> "" Then

140:        DefaultTemplatePath = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateSecurity & ".sprofile"

150:        PDFParameters.PDFSecurity = LoadTemplateSecurity(DefaultTemplatePath)

160:    End If

1301:   If Trim(objGlobalSettings.DefaultTemplateBates) <> "" Then

            'filename
1401:       DefaultTemplatePath = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateBates & ".bprofile"

1501:       PDFParameters.PDFBates = LoadTemplateBates(DefaultTemplatePath)

1601:   End If
210:    blnPasswordOrWatermarkAction = IsPasswordProtectOrWatermarkRequired()

220:    If blnSingleFileMode Then

            'Export mode: each document is turned Into a single PDF
            'Naturally in this context, every attachment extracted From the MSG And EML files should also be converted into PDF
230:        strFileToConvert = PDFParameters.dicFiles.First.Key
240:        strFileName = GetFileNameWithoutExtension(strFileToConvert)
250:        objFileInfo = PDFParameters.dicFiles.Item(strFileToConvert)
260:        strOutputFilePath = fncClearEndSlash(GetTempSubFolder()) & "\" & GetFileNameWithoutExtension(strFileToConvert) & ".pdf.tmp"
270:        PDFParameters.AttachToEmail = True
280:        PDFParameters.ParentPDFPath = strOutputFilePath

290:        objFileInfo.OutputFile = strOutputFilePath

300:        PDFParameters.PDFExportMode = enPDFExportMode.ExportToMultiplePDF

310:        Dim intNumberOfMailItems As Integer = 0

320:        If IsZipFile(strFileToConvert) Then

330:            If objGlobalSettings.intZIPChoice <> 0 Then
340:                PDFParameters.PDFExportMode = enPDFExportMode.ExportToSinglePDF
350:            End If
360:            strEmailFolder = fncClearEndSlash(GetTempSubFolder())
370:            ExtractZipFile(strFileToConvert, strEmailFolder, PDFParameters.PDFExportMode, False, CType(-1, enPDFExportMode), False, "")
380:            objFileInfo.AttachmentsFolder = strEmailFolder

390:        End If
400:        If IsMsgFile(strFileToConvert) Then

                '-->Jira ID: CMBLZ-63 FileToPDF - Options for MSG attachments
                'clean up strFileToConvert dictionary by removing the MSG file item
410:            PDFParameters.dicFiles.Remove(strFileToConvert)

                'then add extracted files from MSG
420:            strEmailFolder = fncClearEndSlash(GetTempSubFolder())

430:            If objGlobalSettings.intMSGChoice = 1 Then
440:                PDFParameters.PDFExportMode = enPDFExportMode.ExportToSinglePDF 'We only export to single PDF In V1.0
450:            End If

460:            strFileToConvert = ExtractMSGFile3(strFileToConvert, strEmailFolder, PDFParameters.PDFExportMode, False, intNumberOfMailItems, CType(-1, enPDFExportMode), True)
470:            objFileInfo.SourceFile = strFileToConvert
480:            objFileInfo.IsMsgEml = True
                ' The same cFileInfo object that was keyed on the original MSG path is reused
                ' here. Setting IsMsg alongside IsMsgEml lets later code tell MSG from EML.
                objFileInfo.IsMsg = True
490:            If objGlobalSettings.intMSGChoice <> 3 And intNumberOfMailItems > 0 Then
                    ' The attachments folder is recorded only when intMSGChoice is not 3 and
                    ' extraction reported at least one mail item. Otherwise AttachmentsFolder
                    ' keeps whatever value it already had, for example the one set by the ZIP
                    ' branch above.
                    objFileInfo.AttachmentsFolder = strEmailFolder
                End If
500:            If PDFParameters.dicFiles.ContainsKey(objFileInfo.SourceFile) = False Then
                    ' The entry is re-keyed under the path that ExtractMSGFile3 returned. Add is
                    ' called only when that key is absent. If the returned path is already
                    ' present, the existing entry stays and this objFileInfo is no longer stored
                    ' in the dictionary.
                    PDFParameters.dicFiles.Add(objFileInfo.SourceFile, objFileInfo)
                End If
510:        Else
                ' strFileToConvert still holds the original input path here, because only the MSG
                ' branch reassigns it. The EML steps mirror the MSG ones, except that
                ' AttachmentsFolder is set before SourceFile, which changes nothing since neither
                ' step reads the other.
                If IsEmlFile(strFileToConvert) Then
                    'Add the Source email file To the list of files To be converted

                    '-->Jira ID: CMBLZ-63 FileToPDF - Options for MSG attachments
                    'clean up strFileToConvert dictionary by removing the EML file item
520:                PDFParameters.dicFiles.Remove(strFileToConvert)

                    'then add extracted files from EML
530:                strEmailFolder = fncClearEndSlash(GetTempSubFolder())

540:                If objGlobalSettings.intMSGChoice = 1 Then
550:                    PDFParameters.PDFExportMode = enPDFExportMode.ExportToSinglePDF 'We only export to single PDF In V1.0
560:                End If
570:                strFileToConvert = ExtractEmlFile3(strFileToConvert, strEmailFolder, PDFParameters.PDFExportMode, False, intNumberOfMailItems, CType(-1, enPDFExportMode), True)
580:                If objGlobalSettings.intMSGChoice <> 3 And intNumberOfMailItems > 0 Then
                        ' Uses the same gate as the MSG branch: intMSGChoice must not be 3 and at
                        ' least one mail item must have been reported.
                        objFileInfo.AttachmentsFolder = strEmailFolder
                    End If
590:                objFileInfo.SourceFile = strFileToConvert
600:                objFileInfo.IsMsgEml = True
                    ' IsEml marks the EML source in the same way that IsMsg marks the MSG source.
                    objFileInfo.IsEml = True
610:                If PDFParameters.dicFiles.ContainsKey(objFileInfo.SourceFile) = False Then
                        ' Uses the same guarded re-keying as the MSG branch, so a returned path
                        ' that is already a key leaves the dictionary unchanged.
                        PDFParameters.dicFiles.Add(objFileInfo.SourceFile, objFileInfo)
                    End If

620:            End If

            End If

630:    Else
            'Export "Export to Single PDF Email" mode
640:        Dim strEmailFolderPath As String = ""
650:        Dim strParentPDFPath As String = ""
660:        If objGlobalSettings.intEmailChoice = 0 Then

                'Export all multiple PDFs that reside in the same email folder
670:            PDFParameters.PDFExportMode = enPDFExportMode.ExportToMultiplePDF
680:            PDFParameters.AttachToEmail = True
690:            strEmailFolderPath = GetTempSubFolder()
700:            PDFParameters.ParentPDFPath = strEmailFolderPath
710:            For Each strFileName In PDFParameters.dicFiles.Keys

720:                strEmailFolder = ""

730:                strOutputFilePath = fncClearEndSlash(strEmailFolderPath) & "\" & GetFileNameWithoutExtension(strFileName) & ".pdf.tmp"
740:                objFileInfo = PDFParameters.dicFiles.Item(strFileName)

750:                If IsMsgFile(strFileName) Or IsEmlFile(strFileName) Then
760:                    objFileInfo.IsMsgEml = True
770:                End If
                    ' Only the cFileInfo objects are changed inside this loop, never the
                    ' dictionary itself, so enumerating Keys is not disturbed. strEmailFolder is
                    ' reset to empty on each pass, so a non-empty value after
                    ' ExtractFilesFrom_ZIP_MSG_EML can only come from the current file, and only
                    ' then is SourceFile replaced.
                    If IsMsgFile(strFileName) Then objFileInfo.IsMsg = True
                    ' A file name can set both flags only if it passes both tests. Each test runs
                    ' independently of IsMsgEml.
                    If IsEmlFile(strFileName) Then objFileInfo.IsEml = True
780:                objFileInfo.OutputFile = strOutputFilePath
790:                objFileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML(strFileName, strEmailFolder, PDFParameters.PDFExportMode, CType(-1, enPDFExportMode), False, False)
800:                If strEmailFolder <> "" Then
810:                    objFileInfo.SourceFile = strEmailFolder
820:                End If

830:            Next

840:        Else
                ' With choice 1, ParentPDFPath points to one combined file, for example
                ' <temp>\Documents.pdf.tmp when EmailOnePDFName is "Documents", while each entry
                ' still gets its own .pdf.tmp in the same folder. Entries whose value is Nothing
                ' are skipped. Any other choice sets portfolio mode and only the parent path, and
                ' assigns no per-file OutputFile.
                If objGlobalSettings.intEmailChoice = 1 Then

                    'Export all multiple PDFs that reside in the same email folder to a single PDF

850:                PDFParameters.PDFExportMode = enPDFExportMode.ExportToSinglePDF
860:                PDFParameters.AttachToEmail = True
870:                strEmailFolderPath = GetTempSubFolder()
880:                strOutputFilePath = fncClearEndSlash(strEmailFolderPath) & "\" & objGlobalSettings.EmailOnePDFName & ".pdf.tmp"
890:                PDFParameters.ParentPDFPath = strOutputFilePath

900:                For Each strFileName In PDFParameters.dicFiles.Keys

910:                    strEmailFolder = ""

920:                    strOutputFilePath = fncClearEndSlash(strEmailFolderPath) & "\" & GetFileNameWithoutExtension(strFileName) & ".pdf.tmp"
930:                    objFileInfo = PDFParameters.dicFiles.Item(strFileName)

940:                    If Not objFileInfo Is Nothing Then

950:                        If IsMsgFile(strFileName) Or IsEmlFile(strFileName) Then
960:                            objFileInfo.IsMsgEml = True
970:                        End If
                            ' Flags are set the same way as in the choice-0 loop, so the later
                            ' steps see MSG and EML entries alike whichever layout is chosen.
                            If IsMsgFile(strFileName) Then objFileInfo.IsMsg = True
                            If IsEmlFile(strFileName) Then objFileInfo.IsEml = True
980:                        objFileInfo.OutputFile = strOutputFilePath
990:                        objFileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML(strFileName, strEmailFolder, PDFParameters.PDFExportMode, CType(-1, enPDFExportMode), False, False)
1000:                       If strEmailFolder <> "" Then
1010:                           objFileInfo.SourceFile = strEmailFolder
1020:                       End If

1030:                   End If

1040:               Next

1050:           Else
                    'Export to a single multi pages PDF
1060:               PDFParameters.PDFExportMode = enPDFExportMode.ExportToSinglePortfolioPDF
1070:               PDFParameters.AttachToEmail = True
1080:               strEmailFolderPath = GetTempSubFolder()
1090:               strOutputFilePath = fncClearEndSlash(strEmailFolderPath) & "\" & objGlobalSettings.EmailPortfolioName & ".pdf.tmp"
1100:               PDFParameters.ParentPDFPath = strOutputFilePath
1110:           End If
            End If

1120:   End If

1130:   PDFParameters.blnContinue = True

1140:   fProgress = New frmProgress
1150:   fProgress.ShowDialog()

1160:   Exit Sub
' Any runtime error after On Error GoTo lands here. The dialog is then never shown, and the
' description, number, position and routine name are passed to subGlobalErrorHandler.
ErrHandler:
1170:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.EmailPDF")

    End Sub

#End Region

    ''' <summary>
    ''' Prepares a conversion whose output goes next to the source file or into a folder chosen by
    ''' the ZIP or TIFF setup. In single-file mode, a ZIP maps intZIPChoice to 1 for single, 2 for
    ''' portfolio and anything else for multiple, then delegates to
    ''' InitializeSingleZipConversionProcess. A multi-page TIFF delegates to
    ''' InitializeSingleTIFFConversionProcess, and any other file is named by intNamingScheme. In
    ''' multi-file mode, an empty dicFiles returns at once without showing the dialog.
    ''' OutputFolderPath is set only for a ZIP whose open-folder option is non-zero and whose output
    ''' folder is known.
    ''' </summary>
    Public Sub QuickPDF()

10:     On Error GoTo ErrHandler

20:     Dim strFileToConvert As String = ""
30:     Dim strOutputFilePath As String = ""
40:     Dim strTmpPath As String = ""
50:     Dim strFileName As String = ""

70:     Dim objFileInfo As cFileInfo
        ' Starts True. The ZIP and TIFF setup calls overwrite it with their result, and an empty
        ' file list sets it to False just before returning.
        Dim blnMainAction As Boolean = True

80:     Dim strLogFilePath As String = ""
90:     Dim strLogFileName As String = ""

100:    Dim intNbrOfConverted As Integer = 0
110:    Dim strOutputFolder As String = ""
120:    Dim strParentFolder As String = ""
130:    Dim intAttachmentsExportModeChoice As enPDFExportMode

140:    Dim strExtensionName As String = ""
160:    Dim datCreationDate As Date
        ' The templates load in the same order and under the same blank-name rules as in EmailPDF,
        ' and all three loads finish before blnPasswordOrWatermarkAction is computed.
        Dim DefaultTemplatePath As String = ""
170:    If Trim(objGlobalSettings.DefaultTemplateWatermark) <> "" Then


180:        DefaultTemplatePath = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateWatermark & ".wprofile"

190:        PDFParameters.PDFWatermark = LoadTemplateWatermark(DefaultTemplatePath)

200:    End If

210:    If Trim(objGlobalSettings.DefaultTemplateSecurity) <> "" Then

220:        DefaultTemplatePath = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateSecurity & ".sprofile"

230:        PDFParameters.PDFSecurity = LoadTemplateSecurity(DefaultTemplatePath)

240:    End If

2101:   If Trim(objGlobalSettings.DefaultTemplateBates) <> "" Then
2201:       DefaultTemplatePath = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateBates & ".bprofile"

2301:       PDFParameters.PDFBates = LoadTemplateBates(DefaultTemplatePath)

2401:   End If


250:    blnPasswordOrWatermarkAction = IsPasswordProtectOrWatermarkRequired()

260:    If blnSingleFileMode Then

270:        strFileToConvert = PDFParameters.dicFiles.First.Key
280:        strFileName = GetFileNameWithoutExtension(strFileToConvert)
290:        strExtensionName = GetExtensionNameWithoutDotFromFileName(strFileToConvert)
300:        datCreationDate = My.Computer.FileSystem.GetFileInfo(strFileToConvert).CreationTime
310:        objFileInfo = PDFParameters.dicFiles.Item(strFileToConvert)

320:        If blnZipFile Then

330:            If strParentFolder = "" Then
340:                strParentFolder = strFileToConvert
350:            End If
360:            If objGlobalSettings.intZIPChoice = 1 Then
370:                intAttachmentsExportModeChoice = enPDFExportMode.ExportToSinglePDF
380:            ElseIf objGlobalSettings.intZIPChoice = 2 Then
390:                intAttachmentsExportModeChoice = enPDFExportMode.ExportToSinglePortfolioPDF
400:            Else
410:                intAttachmentsExportModeChoice = enPDFExportMode.ExportToMultiplePDF
420:            End If
430:            blnMainAction = InitializeSingleZipConversionProcess(strParentFolder, strOutputFolder, intAttachmentsExportModeChoice)
440:            PDFParameters.ZipFileName = strFileToConvert

450:        ElseIf blnMultiPagesTiffFile Then
460:            If strParentFolder = "" Then
470:                strParentFolder = strFileToConvert
480:            End If
490:            blnMainAction = CBool(InitializeSingleTIFFConversionProcess(strParentFolder, strOutputFolder))

500:        Else

510:            PDFParameters.PDFExportMode = enPDFExportMode.ExportToMultiplePDF
520:            strOutputFolder = fncClearEndSlash(fncGetFolderPath(strFileToConvert))
530:            Select Case objGlobalSettings.intNamingScheme
                    ' For C:\Docs\Report.docx, scheme 0 gives C:\Docs\Report.pdf.tmp and scheme 1
                    ' gives C:\Docs\Report.docx.pdf.tmp. Scheme 2 appends "_" and the creation
                    ' time in DateFormatToUse, and scheme 3 appends the current time instead.
                    ' Schemes 4 and 5 put those same stamps in front, and any other value keeps
                    ' the bare name, as scheme 0 does.
                    Case 0
540:                    strFileName = strFileName
550:                Case 1
560:                    strFileName = strFileName & "." & strExtensionName
570:                Case 2
580:                    strFileName = strFileName & "_" & datCreationDate.ToString(objGlobalSettings.DateFormatToUse)
590:                Case 3
600:                    strFileName = strFileName & "_" & Now.ToString(objGlobalSettings.DateFormatToUse)
610:                Case 4
620:                    strFileName = datCreationDate.ToString(objGlobalSettings.DateFormatToUse) & "_" & strFileName
630:                Case 5
640:                    strFileName = Now.ToString(objGlobalSettings.DateFormatToUse) & "_" & strFileName
650:            End Select
660:            strOutputFilePath = strOutputFolder & "\" & strFileName & ".pdf.tmp"

                ' 'V5.0.2
670:            objFileInfo.OutputFile = strOutputFilePath

680:            Dim intNumberOfMailItems As Integer = 0

690:            If IsMsgFile(strFileToConvert) Then

700:                PDFParameters.dicFiles.Remove(strFileToConvert)

710:                strTmpPath = fncClearEndSlash(GetTempSubFolder())

720:                If objGlobalSettings.intMSGChoice = 1 Then
730:                    PDFParameters.PDFExportMode = enPDFExportMode.ExportToSinglePDF 'We only export to single PDF In V3.0
740:                ElseIf objGlobalSettings.intMSGChoice = 2 Then
750:                    intAttachmentsExportModeChoice = enPDFExportMode.ExportToSinglePortfolioPDF
760:                End If
770:                strFileToConvert = ExtractMSGFile3(strFileToConvert, strTmpPath, PDFParameters.PDFExportMode, False, intNumberOfMailItems, intAttachmentsExportModeChoice, True)
780:                If objGlobalSettings.intMSGChoice <> 3 And intNumberOfMailItems > 0 Then
                        ' For MSG input, intMSGChoice 1 switches the main mode to single PDF,
                        ' while 2 leaves the main mode at multiple and only sets the mode for
                        ' attachments to portfolio. The attachments folder is recorded under the
                        ' same rule as in EmailPDF, namely choice not 3 and at least one mail
                        ' item.
                        objFileInfo.AttachmentsFolder = strTmpPath
                    End If
790:                objFileInfo.SourceFile = strFileToConvert
800:                objFileInfo.IsMsgEml = True
                    ' IsMsg is set together with IsMsgEml, as in EmailPDF, so later steps can tell
                    ' the MSG source apart.
                    objFileInfo.IsMsg = True
810:                If PDFParameters.dicFiles.ContainsKey(objFileInfo.SourceFile) = False Then
                        ' The re-keyed entry keeps the OutputFile computed above from the original
                        ' MSG name, so the PDF is named after the message file rather than the
                        ' extracted file.
                        PDFParameters.dicFiles.Add(objFileInfo.SourceFile, objFileInfo)
                    End If
820:            Else

                    ' The EML steps match the MSG ones, except that choice 1 here also sets
                    ' ParentPDFPath to the output path computed from the naming scheme.
                    If IsEmlFile(strFileToConvert) Then

830:                    PDFParameters.dicFiles.Remove(strFileToConvert)

840:                    strTmpPath = fncClearEndSlash(GetTempSubFolder())

850:                    If objGlobalSettings.intMSGChoice = 1 Then
860:                        PDFParameters.PDFExportMode = enPDFExportMode.ExportToSinglePDF
870:                        PDFParameters.ParentPDFPath = strOutputFilePath
880:                    ElseIf objGlobalSettings.intMSGChoice = 2 Then
890:                        intAttachmentsExportModeChoice = enPDFExportMode.ExportToSinglePortfolioPDF
900:                    End If
910:                    strFileToConvert = ExtractEmlFile3(strFileToConvert, strTmpPath, PDFParameters.PDFExportMode, False, intNumberOfMailItems, intAttachmentsExportModeChoice, True)
920:                    If objGlobalSettings.intMSGChoice <> 3 And intNumberOfMailItems > 0 Then
                            ' This uses the same attachments gate as the MSG branch.
                            objFileInfo.AttachmentsFolder = strTmpPath
                        End If

930:                    objFileInfo.SourceFile = strFileToConvert
940:                    objFileInfo.IsMsgEml = True
                        ' IsEml is set together with IsMsgEml, matching the MSG branch.
                        objFileInfo.IsEml = True
950:                    If PDFParameters.dicFiles.ContainsKey(objFileInfo.SourceFile) = False Then
                            ' Once either branch finishes, strOutputFolder is taken again from
                            ' strOutputFilePath. The later OutputFolderPath check therefore sees
                            ' the folder of the output file.
                            PDFParameters.dicFiles.Add(objFileInfo.SourceFile, objFileInfo)
                        End If
960:                End If

                End If
970:            strOutputFolder = fncGetFolderPath(strOutputFilePath)

980:        End If

990:    Else
1000:       intNbrOfConverted = PDFParameters.dicFiles.Count

1010:       If intNbrOfConverted = 0 Then
1020:           blnMainAction = False
1030:           Exit Sub
            End If
1050:   End If

1060:   PDFParameters.blnContinue = True

        'V6.2.21.4 - FileToPDF User Story #13592 - Disable zip outptu PDF opening option if an email attachment repsing archive is converted
1070:   If strOutputFolder <> "" And blnZipFile And objGlobalSettings.intZipFileToPDFOpenFolder <> 0 Then
1080:       PDFParameters.OutputFolderPath = strOutputFolder
1090:   End If

1100:   fProgress = New frmProgress
1110:   fProgress.ShowDialog()

        'Reset check again if after a cancellation we get some actions to accomplish
1120:   If ProcessedPDFFiles <> "" Then
1130:       RenameToPDFAfterCancellation()
1140:   End If

1150:   Exit Sub
' This handler is reached on any runtime error. An early return caused by an empty file list is
' not an error and does not come here.
ErrHandler:
1160:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.QuickPDF")

    End Sub

    ''' <summary>
    ''' Splits ProcessedPDFFiles on CR-LF and hands each piece to RenameOutputTmpToPdf, so
    ''' "a.pdf.tmp" CR-LF "b.pdf.tmp" produces two calls. A trailing CR-LF yields an empty final
    ''' piece, which is passed on as well.
    ''' </summary>
    Private Sub RenameToPDFAfterCancellation()
10:     On Error GoTo ErrHandler
        'Reset check again if after a cancellation we get some actions to accomplish
20:     Dim arrPdfFiles() As String
30:     Dim strPdfFile As String
40:     arrPdfFiles = Split(ProcessedPDFFiles, vbNewLine)
50:     For Each strPdfFile In arrPdfFiles
60:         RenameOutputTmpToPdf(strPdfFile)
70:     Next
80:     Exit Sub
' An error inside the loop jumps here and ends the routine, so entries after the failing one are
' not renamed.
ErrHandler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.RenameToPDFAfterCancellation")

    End Sub

End Module
