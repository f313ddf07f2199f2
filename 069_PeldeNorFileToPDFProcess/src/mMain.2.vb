' Prepares per-file conversion data and runs the automatic conversion of one watched-folder file.
' InitDirectoryFile uses the module-wide ActionType to pick a ".pdf.tmp" output path for a source
' file. For ZIP, MSG or EML inputs it also sets the message flags and stores the extraction result
' on the cFileInfo it receives. AutoPDF loads the default template profiles into PDFParameters and
' takes the first file in PDFParameters.dicFiles. It then finds the automation entry for that
' file's folder, sets the output name and opens frmProgress as a modal dialog to do the
' conversion. Each routine sends its errors to subGlobalErrorHandler along with Erl, the numbered
' line label.
Imports PeldeNor.FileToPDFHelper

Partial Public Module mMain


    ''' <summary>
    ''' Returns nothing; every result is written onto FileInfo (OutputFile, AttachmentsFolder, the
    ''' Is* flags and sometimes SourceFile). strTempFolder is read only by the ProcessFiles and
    ''' Sharepoint branches. Each extraction call starts with strTempOutputFile set to "", so
    ''' SourceFile changes only when the call leaves a non-empty path behind. An error partway
    ''' through jumps to LTrapErr and leaves FileInfo partly filled.
    ''' </summary>
    Private Sub InitDirectoryFile(ByVal strSourceFile As String, ByRef FileInfo As cFileInfo, ByVal strTempFolder As String)
10:     On Error GoTo LTrapErr
20:     Dim PDFExportMode As enPDFExportMode
30:     Dim strTempOutputFile As String = ""
40:     Dim strMasterDocumentPDFFullFileName As String = ""
50:     Dim extractedpdfconvertsubfolder As String = ""
60:     Dim strTop As String = ""
70:     Dim strParentInputFolder As String = ""
80:     Dim objAutomation As cAutomation
90:     Dim strParentOutputFolder As String = ""
100:    Dim strTempPDFFullFileName As String = ""
110:    Select Case ActionType
            ' PDFExportMode starts at -1 and becomes MergeExtractedPDF only when intZIPChoice or
            ' intMSGChoice equals 2. The default output sits beside the source because
            ' GetFilePathWithoutExtension keeps the folder, so C:\In\a.zip becomes
            ' C:\In\a.pdf.tmp. When intZipFileToPDFSubfolder is non-zero, a ZIP's output moves
            ' into the folder that GetXSubFolder returns. EML files follow intMSGChoice, the same
            ' setting as MSG files.
            Case enActionType.AutoPDF
120:            PDFExportMode = -1
130:            strTempOutputFile = ""
140:            strMasterDocumentPDFFullFileName = GetFilePathWithoutExtension(strSourceFile) & ".pdf.tmp"
150:            If IsZipFile(strSourceFile) Then
                    'zip file
160:                If objGlobalSettings.intZipFileToPDFSubfolder <> 0 Then
170:                    extractedpdfconvertsubfolder = GetXSubFolder(strSourceFile)
180:                    strMasterDocumentPDFFullFileName = fncClearEndSlash(extractedpdfconvertsubfolder) & "\" & GetFileNameWithoutExtension(strSourceFile) & ".pdf.tmp"
190:                End If
200:                If objGlobalSettings.intZIPChoice = 2 Then
210:                    PDFExportMode = enPDFExportMode.MergeExtractedPDF
220:                End If
230:            ElseIf IsMsgFile(strSourceFile) Or IsEmlFile(strSourceFile) Then
240:                FileInfo.IsMsgEml = True
250:                If IsMsgFile(strSourceFile) Then
                        ' IsMsgEml marks either message kind, and IsMsg or IsEml records which one
                        ' it is.
                        FileInfo.IsMsg = True
                    End If
260:                If IsEmlFile(strSourceFile) Then
                        FileInfo.IsEml = True
                    End If
270:                If objGlobalSettings.intMSGChoice = 2 Then
280:                    PDFExportMode = enPDFExportMode.MergeExtractedPDF
290:                End If
300:            End If
310:            FileInfo.OutputFile = strMasterDocumentPDFFullFileName
320:            FileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML2(strSourceFile, strTempOutputFile, PDFParameters.PDFExportMode, PDFExportMode, True)
330:            If strTempOutputFile <> "" Then
340:                FileInfo.SourceFile = strTempOutputFile
350:            End If
360:        Case enActionType.AutoSharepoint
370:            PDFExportMode = -1
380:            strTop = fncGetFileName(strSourceFile)
390:            strParentInputFolder = fncClearEndSlash(fncGetFolderPath(strSourceFile))
400:            If Not objGlobalSettings.objAutomationList.dicList.ContainsKey(strParentInputFolder) Then
                    ' If the file's folder, with its trailing slash removed, is not a key in the
                    ' automation list, the sub leaves without raising an error and FileInfo stays
                    ' untouched. Otherwise the output uses the automation's OutputFolder plus the
                    ' bare file name, so report.docx becomes <OutputFolder>\report.pdf.tmp. Unlike
                    ' the AutoPDF branch, extraction here goes through
                    ' ExtractFilesFrom_ZIP_MSG_EML.
                    Exit Sub
                End If
410:            objAutomation = objGlobalSettings.objAutomationList.dicList(strParentInputFolder)
420:            strParentOutputFolder = objAutomation.OutputFolder
430:            strTempOutputFile = ""
440:            strMasterDocumentPDFFullFileName = fncClearEndSlash(strParentOutputFolder) & "\" & GetFilePathWithoutExtension(strTop) & ".pdf.tmp"
450:            If IsZipFile(strSourceFile) Then
                    'zip file
460:                If objGlobalSettings.intZipFileToPDFSubfolder <> 0 Then
470:                    extractedpdfconvertsubfolder = GetXSubFolder(strSourceFile)
480:                    strMasterDocumentPDFFullFileName = fncClearEndSlash(extractedpdfconvertsubfolder) & "\" & GetFileNameWithoutExtension(strSourceFile) & ".pdf.tmp"
490:                End If
500:                If objGlobalSettings.intZIPChoice = 2 Then
510:                    PDFExportMode = enPDFExportMode.MergeExtractedPDF
520:                End If
530:            ElseIf IsMsgFile(strSourceFile) Or IsEmlFile(strSourceFile) Then
540:                FileInfo.IsMsgEml = True
550:                If IsMsgFile(strSourceFile) Then
                        FileInfo.IsMsg = True
                    End If
560:                If IsEmlFile(strSourceFile) Then
                        FileInfo.IsEml = True
                    End If
570:                If objGlobalSettings.intMSGChoice = 2 Then
580:                    PDFExportMode = enPDFExportMode.MergeExtractedPDF
590:                End If
600:            End If
610:            FileInfo.OutputFile = strMasterDocumentPDFFullFileName
620:            FileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML(strSourceFile, strTempOutputFile, PDFParameters.PDFExportMode, PDFExportMode, False, True)
630:            If strTempOutputFile <> "" Then
640:                FileInfo.SourceFile = strTempOutputFile
650:            End If

660:        Case enActionType.ProcessFiles
670:            If PDFParameters.PDFExportMode <> enPDFExportMode.MergeExtractedPDF Then
680:                strTempOutputFile = ""
690:                strTempPDFFullFileName = fncClearEndSlash(strTempFolder) & "\" & GetFileNameWithoutExtension(strSourceFile) & ".pdf.tmp"
700:                If IsMsgFile(strSourceFile) Or IsEmlFile(strSourceFile) Then
710:                    FileInfo.IsMsgEml = True
720:                End If
730:                If IsMsgFile(strSourceFile) Then
                        ' ProcessFiles does nothing when the run's export mode is
                        ' MergeExtractedPDF. Otherwise the output goes into strTempFolder under
                        ' the source's base name, such as <temp>\invoice.pdf.tmp. Extraction is
                        ' called with the fixed arguments 1 and -1, not with the run's mode.
                        FileInfo.IsMsg = True
                    End If
740:                If IsEmlFile(strSourceFile) Then
                        FileInfo.IsEml = True
                    End If
750:                FileInfo.OutputFile = strTempPDFFullFileName
760:                FileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML(strSourceFile, strTempOutputFile, 1, -1, False, True)
770:                If strTempOutputFile <> "" Then
780:                    FileInfo.SourceFile = strTempOutputFile
790:                End If
800:            End If
810:        Case enActionType.Email
820:            If objGlobalSettings.intEmailChoice = 0 Or objGlobalSettings.intEmailChoice = 1 Then
830:                strTempOutputFile = ""
840:                strMasterDocumentPDFFullFileName = fncClearEndSlash(strParentOutputFolder) & "\" & GetFileNameWithoutExtension(strSourceFile) & ".pdf.tmp"
850:                If IsMsgFile(strSourceFile) Or IsEmlFile(strSourceFile) Then
860:                    FileInfo.IsMsgEml = True
870:                End If
880:                If IsMsgFile(strSourceFile) Then
                        ' This branch runs only when intEmailChoice is 0 or 1, and it passes the
                        ' run's PDFExportMode together with a fixed -1.
                        FileInfo.IsMsg = True
                    End If
890:                If IsEmlFile(strSourceFile) Then
                        FileInfo.IsEml = True
                    End If
900:                FileInfo.OutputFile = strMasterDocumentPDFFullFileName
910:                FileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML(strSourceFile, strTempOutputFile, PDFParameters.PDFExportMode, -1, False, True)
920:                If strTempOutputFile <> "" Then
930:                    FileInfo.SourceFile = strTempOutputFile
940:                End If
950:            End If
960:        Case enActionType.Sharepoint
970:            If PDFParameters.PDFExportMode <> enPDFExportMode.MergeExtractedPDF Then
980:                strTempOutputFile = ""
990:                strMasterDocumentPDFFullFileName = fncClearEndSlash(strTempFolder) & "\" & GetFileNameWithoutExtension(strSourceFile) & ".pdf.tmp"
1000:               If Not FileInfo Is Nothing Then
1010:                   If IsMsgFile(strSourceFile) Or IsEmlFile(strSourceFile) Then
1020:                       FileInfo.IsMsgEml = True
1030:                   End If

1040:                   If IsMsgFile(strSourceFile) Then
                            ' Like ProcessFiles, this branch is skipped for MergeExtractedPDF. It
                            ' is the only branch that checks FileInfo for Nothing before writing
                            ' to it, and it extracts through the "2" variant with the fixed -1.
                            FileInfo.IsMsg = True
                        End If

1050:                   If IsEmlFile(strSourceFile) Then
                            FileInfo.IsEml = True
                        End If

1060:                   FileInfo.OutputFile = strMasterDocumentPDFFullFileName
1070:                   FileInfo.AttachmentsFolder = ExtractFilesFrom_ZIP_MSG_EML2(strSourceFile, strTempOutputFile, PDFParameters.PDFExportMode, -1, True)
1080:                   If strTempOutputFile <> "" Then
1090:                       FileInfo.SourceFile = strTempOutputFile
1100:                   End If
1110:               End If
1120:           End If
1130:   End Select
1140:   Exit Sub
' The error is reported once, with Erl naming the numbered line that failed. The sub then ends
' with no retry and no value given back to the caller.
LTrapErr:
1150:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.InitDirectoryFile")
    End Sub


    ''' <summary>
    ''' Refreshes the licence state through subGetLicense(False) before the licence dialog opens.
    ''' After the modal dialog returns, On Error Resume Next lets any failure in Close pass
    ''' silently, and Err.Clear discards it so it cannot reach LTrapErr.
    ''' </summary>
    Private Sub ShowLicenseForm()
        On Error GoTo LTrapErr
        Call subGetLicense(False)
20:     Dim frmTemp As New fLicense
30:     frmTemp.ShowDialog()

40:     On Error Resume Next
50:     frmTemp.Close()
60:     frmTemp = Nothing
70:     Err.Clear()

2740:   Exit Sub
LTrapErr:
2750:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.ShowLicenseForm")
    End Sub

    ''' <summary>
    ''' Uses the same pattern as ShowLicenseForm: a modal dialog first, then a cleanup step whose
    ''' errors are ignored and cleared.
    ''' </summary>
    Private Sub ShowAboutForm()
10:     On Error GoTo LTrapErr
20:     Dim aboutForm As New frmAbout
30:     aboutForm.ShowDialog()
40:     On Error Resume Next
50:     aboutForm.Close()
60:     aboutForm = Nothing
70:     Err.Clear()

80:     Exit Sub
LTrapErr:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.ShowAboutForm")
    End Sub

    ''' <summary>
    ''' Works only on the first key of PDFParameters.dicFiles (strTop). blnPasswordOrWatermarkAction
    ''' is computed after the watermark, security and Bates templates are loaded, each from
    ''' "&lt;templates&gt;\&lt;name&gt;.wprofile/.sprofile/.bprofile". Module flags pick one of
    ''' three routes. For ZIP, intZIPChoice 1 ignores extracted PDFs, 2 merges them and any other
    ''' value skips extraction. TIFF goes to InitializeSingleTIFFConversionProcessAuto. All other
    ''' files use the naming scheme and may be expanded as MSG or EML. Afterwards blnContinue is set
    ''' to True and frmProgress runs as a modal dialog. If ProcessedPDFFiles is non-empty after it
    ''' closes, RenameToPDFAfterCancellation is called.
    ''' </summary>
    Public Sub AutoPDF()
10:     On Error GoTo LTrapErr
20:     Dim strTop As String = ""
30:     Dim strMasterDocumentPDFFullFileName2 As String = ""
40:     Dim strMasterDocumentPDFTempConvertHolderFolder As String = ""
50:     Dim strExtension As String = ""
60:     Dim strName As String = ""
70:     Dim dtCreationTime As DateTime
80:     Dim firstFileInfo As cFileInfo = Nothing
90:     Dim blnIsCurrentFileSuccessfullyProcessed As Boolean = True
130:    Dim strCurrentFileFolder As String = ""
140:    Dim strTempOutputFile As String = ""
150:    Dim strPDFExportMode As enPDFExportMode
160:    Dim objAutomation As cAutomation
170:    Dim strParentInputFolder As String = ""
180:    Dim strTempProfileFile As String = ""

190:    If Trim(objGlobalSettings.DefaultTemplateWatermark) <> "" Then
200:        strTempProfileFile = fncClearEndSlash(GetTemplatesFolder) & "\" & objGlobalSettings.DefaultTemplateWatermark & ".wprofile"
210:        PDFParameters.PDFWatermark = LoadTemplateWatermark(strTempProfileFile)
220:    End If
230:    If Trim(objGlobalSettings.DefaultTemplateSecurity) <> "" Then
240:        strTempProfileFile = fncClearEndSlash(GetTemplatesFolder) & "\" & objGlobalSettings.DefaultTemplateSecurity & ".sprofile"
250:        PDFParameters.PDFSecurity = LoadTemplateSecurity(strTempProfileFile)
260:    End If

        'Bates
2301:   If Trim(objGlobalSettings.DefaultTemplateBates) <> "" Then
2401:       strTempProfileFile = fncClearEndSlash(GetTemplatesFolder) & "\" & objGlobalSettings.DefaultTemplateBates & ".bprofile"
2501:       PDFParameters.PDFBates = LoadTemplateBates(strTempProfileFile)
2601:   End If

270:    blnPasswordOrWatermarkAction = IsPasswordProtectOrWatermarkRequired()
280:    If PDFParameters.dicFiles.Count > 0 Then
290:        strTop = PDFParameters.dicFiles.First.Key
300:        firstFileInfo = PDFParameters.dicFiles(strTop)
310:    End If
320:    strParentInputFolder = fncClearEndSlash(fncGetFolderPath(strTop))

330:    If Not objGlobalSettings.objAutomationList.dicList.ContainsKey(strParentInputFolder) Then
            ' If no automation entry matches, the sub exits before any progress form is shown. If
            ' dicFiles was empty, strTop stays "" and only reaches this lookup when its folder
            ' happens to match a key.
            Exit Sub
        End If
340:    objAutomation = objGlobalSettings.objAutomationList.dicList(strParentInputFolder)
350:    strName = GetFileNameWithoutExtension(strTop)
360:    strExtension = GetExtensionNameWithoutDotFromFileName(strTop)
370:    dtCreationTime = My.Computer.FileSystem.GetFileInfo(strTop).CreationTime
380:    If blnZipFile Then
390:        If strTempOutputFile = "" Then
400:            strTempOutputFile = strTop
410:        End If
420:        If objGlobalSettings.intZIPChoice = 1 Then
430:            strPDFExportMode = enPDFExportMode.IgnoreExtractedPDF
440:        ElseIf objGlobalSettings.intZIPChoice = 2 Then
450:            strPDFExportMode = enPDFExportMode.MergeExtractedPDF
460:        Else
470:            strPDFExportMode = enPDFExportMode.DoNotExtract
480:        End If
490:        blnIsCurrentFileSuccessfullyProcessed = InitializeSingleZipConversionProcessAuto(strTempOutputFile, strCurrentFileFolder, strPDFExportMode, objAutomation)
500:        PDFParameters.ZipFileName = strTop
510:    ElseIf blnMultiPagesTiffFile Then
520:        If strTempOutputFile = "" Then
530:            strTempOutputFile = strTop
540:        End If
550:        blnIsCurrentFileSuccessfullyProcessed = InitializeSingleTIFFConversionProcessAuto(strTempOutputFile, strCurrentFileFolder, objAutomation)
560:    Else

570:        PDFParameters.PDFExportMode = enPDFExportMode.DoNotExtract
580:        Select Case objGlobalSettings.intNamingScheme
                ' For name "report", extension "docx" and stamp format F: scheme 0 gives
                ' report.pdf.tmp and scheme 1 gives report.docx.pdf.tmp. Scheme 2 gives
                ' report_<creation time in F> and scheme 3 uses the current time instead. Schemes
                ' 4 and 5 put the stamp before the name. Any other value leaves the name "", so
                ' OutputFile and strCurrentFileFolder come from an empty path.
                Case 0
590:                strMasterDocumentPDFFullFileName2 = fncClearEndSlash(objAutomation.OutputFolder) & "\" & strName & ".pdf.tmp"
600:            Case 1
610:                strMasterDocumentPDFFullFileName2 = fncClearEndSlash(objAutomation.OutputFolder) & "\" & strName & "." & strExtension & ".pdf.tmp"
620:            Case 2
630:                strMasterDocumentPDFFullFileName2 = fncClearEndSlash(objAutomation.OutputFolder) & "\" & strName & "_" & dtCreationTime.ToString(objGlobalSettings.DateFormatToUse) & ".pdf.tmp"
640:            Case 3
650:                strMasterDocumentPDFFullFileName2 = fncClearEndSlash(objAutomation.OutputFolder) & "\" & strName & "_" & Now.ToString(objGlobalSettings.DateFormatToUse) & ".pdf.tmp"
660:            Case 4
670:                strMasterDocumentPDFFullFileName2 = fncClearEndSlash(objAutomation.OutputFolder) & "\" & dtCreationTime.ToString(objGlobalSettings.DateFormatToUse) & "_" & strName & ".pdf.tmp"
680:            Case 5
690:                strMasterDocumentPDFFullFileName2 = fncClearEndSlash(objAutomation.OutputFolder) & "\" & Now.ToString(objGlobalSettings.DateFormatToUse) & "_" & strName & ".pdf.tmp"
700:        End Select
710:        firstFileInfo.OutputFile = strMasterDocumentPDFFullFileName2
720:        Dim intNumberOfAttachments2 As Integer = 0
            'extract
730:        If IsMsgFile(strTop) Then
740:            If PDFParameters.dicFiles.Count > 0 Then
750:                PDFParameters.dicFiles.Remove(strTop)
760:            End If
770:            strMasterDocumentPDFTempConvertHolderFolder = fncClearEndSlash(GetTempSubFolder())
780:            If objGlobalSettings.intMSGChoice = 1 Then
790:                PDFParameters.PDFExportMode = enPDFExportMode.IgnoreExtractedPDF
800:            ElseIf objGlobalSettings.intMSGChoice = 2 Then
810:                strPDFExportMode = enPDFExportMode.MergeExtractedPDF
820:            End If
830:            strTop = ExtractMSGFile3(strTop, strMasterDocumentPDFTempConvertHolderFolder, PDFParameters.PDFExportMode, False, intNumberOfAttachments2, strPDFExportMode, True)
840:            If objGlobalSettings.intMSGChoice <> 3 And intNumberOfAttachments2 > 0 Then
                    ' The MSG's original key has already been removed, and the same cFileInfo is
                    ' added back under the path ExtractMSGFile3 returns. intMSGChoice 1 changes
                    ' the shared PDFParameters.PDFExportMode, while 2 changes only the local mode
                    ' passed as a separate argument. The attachment folder is kept only when
                    ' intMSGChoice is not 3 and at least one attachment was counted.
                    firstFileInfo.AttachmentsFolder = strMasterDocumentPDFTempConvertHolderFolder
                End If
850:            firstFileInfo.SourceFile = strTop
860:            firstFileInfo.IsMsgEml = True
                ' These flags travel with the entry that is re-keyed under the extracted path.
                firstFileInfo.IsMsg = True
870:            If Not PDFParameters.dicFiles.ContainsKey(firstFileInfo.SourceFile) Then
                    ' The ContainsKey check keeps Add from throwing when the extracted path is
                    ' already a key, in which case the existing entry stays.
                    PDFParameters.dicFiles.Add(firstFileInfo.SourceFile, firstFileInfo)
                End If
880:        ElseIf IsEmlFile(strTop) Then
890:            If PDFParameters.dicFiles.Count > 0 Then
900:                PDFParameters.dicFiles.Remove(strTop)
910:            End If
920:            strMasterDocumentPDFTempConvertHolderFolder = fncClearEndSlash(GetTempSubFolder())
930:            If objGlobalSettings.intMSGChoice = 1 Then
940:                PDFParameters.PDFExportMode = enPDFExportMode.IgnoreExtractedPDF
950:                PDFParameters.ParentPDFPath = strMasterDocumentPDFFullFileName2
960:            ElseIf objGlobalSettings.intMSGChoice = 2 Then
970:                strPDFExportMode = enPDFExportMode.MergeExtractedPDF
980:            End If
990:            strTop = ExtractEmlFile3(strTop, strMasterDocumentPDFTempConvertHolderFolder, PDFParameters.PDFExportMode, False, intNumberOfAttachments2, strPDFExportMode, True)
1000:           If objGlobalSettings.intMSGChoice <> 2 And intNumberOfAttachments2 > 0 Then
                    ' The EML branch differs from the MSG branch in two ways. It keeps the
                    ' attachment folder when intMSGChoice is not 2, where MSG uses 3. With choice
                    ' 1 it also sets ParentPDFPath to the chosen output name.
                    firstFileInfo.AttachmentsFolder = strMasterDocumentPDFTempConvertHolderFolder
                End If
1010:           firstFileInfo.SourceFile = strTop
1020:           firstFileInfo.IsMsgEml = True
                ' Sets IsEml instead of IsMsg, and this happens after SourceFile already points at
                ' the extracted file.
                firstFileInfo.IsEml = True
1030:           If Not PDFParameters.dicFiles.ContainsKey(firstFileInfo.SourceFile) Then
                    ' Once the entry is re-added, strCurrentFileFolder becomes the output folder.
                    ' For a ZIP it comes instead from the initialisation call, and it is copied to
                    ' OutputFolderPath only when intZipFileToPDFOpenFolder is non-zero.
                    PDFParameters.dicFiles.Add(firstFileInfo.SourceFile, firstFileInfo)
                End If
1040:       End If

1050:       strCurrentFileFolder = fncGetFolderPath(strMasterDocumentPDFFullFileName2)
1060:   End If
1070:   PDFParameters.blnContinue = True
1080:   If strCurrentFileFolder <> "" And blnZipFile And objGlobalSettings.intZipFileToPDFOpenFolder <> 0 Then
1090:       PDFParameters.OutputFolderPath = strCurrentFileFolder
1100:   End If
1110:   fProgress = New frmProgress
1120:   fProgress.ShowDialog()
1130:   If ProcessedPDFFiles <> "" Then
1140:       RenameToPDFAfterCancellation()
1150:   End If
1160:   Exit Sub
' Reaching this label skips the progress dialog and the rename step, so nothing is converted for
' this file.
LTrapErr:
1170:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.AutoPDF")
    End Sub

End Module
