' Runs a "combine into one PDF" flow and the post-processing helpers it depends on.
' QuickCombinePDF asks for the output path, loads the default watermark, security and Bates
' templates into the shared PDFParameters, and sets the module flag blnPasswordOrWatermarkAction
' from IsPasswordProtectOrWatermarkRequired. It then shows frmProgress, which works on
' PDFParameters.dicFiles. When a single zip is given, the zip entry is replaced by its extracted
' files, each mapped to a ".pdf.tmp" output in a temp PDF folder. ProcessPasswordAction reads that
' flag later, so the templates must be loaded and the flag computed before any output is
' post-processed.
Imports System.IO
Imports PeldeNor.FileToPDFHelper.mSettings
Imports PeldeNor.FileToPDFHelper.mFiletype_Pdf
Imports PeldeNor.FileToPDFHelper.mGlobal

Imports PeldeNor.FileToPDFHelper
Imports PeldeNor.FileToPDFHelper.mMain

Partial Public Module mMain

    ''' <summary>
    ''' Returns at once on an empty file list. The suggested file name is the first source's name
    ''' for a zip, strRootFolderName in folder-only mode, and "MergedDocuments.pdf" otherwise. The
    ''' dialog opens in the last combine directory, or in My Documents if none is stored. Cancelling
    ''' sets blnContinue to False, so frmProgress is never shown. Any runtime error jumps to
    ''' ERR_Renamed, which reports the numeric line label through Erl.
    ''' </summary>
    Private Sub QuickCombinePDF()
10:         On Error GoTo ERR_Renamed

20:         Dim strParentPDFFile As String = ""
30:         Dim strParentPDFFolder As String = ""
40:         Dim strParentPDFFileNameNoExt As String = ""

50:         Dim strTempPDFFolder As String = ""

80:         Dim objFileInfo As cFileInfo
90:         Dim blnContinue As Boolean = True

100:        Dim strDefaultSourceFilePath As String = ""

120:        If PDFParameters.dicFiles.Count = 0 Then
            ' With no files queued, no dialog is shown and no settings or templates are touched.
            Exit Sub
        End If

130:        Dim saveFileDialog1 As New SaveFileDialog()

140:        saveFileDialog1.Filter = "PDF files (*.pdf)|*.pdf"

        'Default File Name
150:        strDefaultSourceFilePath = PDFParameters.dicFiles.First.Key

170:        If blnZipFile Then
180:            saveFileDialog1.FileName = mFileHandling.GetFileNameWithoutExtension(strDefaultSourceFilePath)
190:        Else
200:            If blnFolderModeOnly Then
210:                saveFileDialog1.FileName = strRootFolderName
220:            Else
230:                saveFileDialog1.FileName = "MergedDocuments.pdf"
240:            End If
250:        End If

260:        Dim strLastSaveDirectory As String = ""

270:        strLastSaveDirectory = objGlobalSettings.GetLastCombineAllDialogDirectory

280:        If strLastSaveDirectory = "" Then
290:            saveFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
300:        Else
310:            saveFileDialog1.InitialDirectory = strLastSaveDirectory
320:        End If

330:        If saveFileDialog1.ShowDialog() = DialogResult.OK Then

340:            Dim strTemplateFilePath As String = ""

            'GetTemplates from settings / Watermark template
350:            If Trim(objGlobalSettings.DefaultTemplateWatermark) <> "" Then
360:                strTemplateFilePath = fncClearEndSlash((mGlobal.GetTemplatesFolder)) & "\" & objGlobalSettings.DefaultTemplateWatermark & ".wprofile"
370:                PDFParameters.PDFWatermark = mTemplatesWatermark.LoadTemplateWatermark(strTemplateFilePath)
380:            End If

            'GetTemplates from settings / Security template
390:            If Trim(objGlobalSettings.DefaultTemplateSecurity) <> "" Then
400:                strTemplateFilePath = fncClearEndSlash((mGlobal.GetTemplatesFolder)) & "\" & objGlobalSettings.DefaultTemplateSecurity & ".sprofile"
410:                PDFParameters.PDFSecurity = mTemplatesSecurity.LoadTemplateSecurity(strTemplateFilePath)
420:            End If

            'GetTemplates from settings / Bates template
3901:           If Trim(objGlobalSettings.DefaultTemplateBates) <> "" Then
4001:               strTemplateFilePath = fncClearEndSlash((mGlobal.GetTemplatesFolder)) & "\" & objGlobalSettings.DefaultTemplateBates & ".bprofile"
4101:               PDFParameters.PDFBates = mTemplatesBates.LoadTemplateBates(strTemplateFilePath)
4201:           End If

430:            blnPasswordOrWatermarkAction = IsPasswordProtectOrWatermarkRequired()

440:            strParentPDFFile = saveFileDialog1.FileName

450:            strParentPDFFolder = mFileHandling.fncGetFolderPath(strParentPDFFile)
460:            strParentPDFFileNameNoExt = mFileHandling.GetFileNameWithoutExtension(strParentPDFFile)

470:            PDFParameters.ParentPDFPath = fncClearEndSlash(strParentPDFFolder) & "\" & mFileHandling.EnsureOnePDFFileName(strParentPDFFileNameNoExt, 0)

480:            objGlobalSettings.SaveLastCombineAllDialogDirectory(strParentPDFFolder)

            'check if converted doc is a result from zipped attachment
490:            If blnSingleFileMode And blnZipFile Then

500:                Dim strParentFolder1 As String = ""
510:                Dim strFileName_NoExt As String = ""
520:                Dim strZipFileOrg As String = ""
530:                Dim strSourceFile As String = ""

                'Get Original File
570:                strZipFileOrg = PDFParameters.dicFiles.First.Key
580:                PDFParameters.dicFiles.Clear()

590:                strFileName_NoExt = mFileHandling.GetFileNameWithoutExtension(strZipFileOrg)
600:                strParentFolder1 = mFileHandling.fncGetFolderPath(strZipFileOrg)

610:                Dim strSourceFileOrg As String
                ' Holds the extraction folder listing only while its files are copied into
                ' dicFiles.
                Dim dirAttachmentTempFiles As DirectoryInfo
                ' The trailing slash is stripped so every later join adds exactly one backslash.
                Dim strAttachmentsTempFolder As String = fncClearEndSlash(mFileHandling.GetTempSubFolder)

620:                mWordAutomation.ExtractZipFile3(strZipFileOrg, strAttachmentsTempFolder, PDFParameters.PDFExportMode, False, CType(-1, enPDFExportMode))

630:                If My.Computer.FileSystem.DirectoryExists(strAttachmentsTempFolder) Then
640:                    dirAttachmentTempFiles = My.Computer.FileSystem.GetDirectoryInfo(strAttachmentsTempFolder)
650:                    If Not dirAttachmentTempFiles Is Nothing Then
660:                        For Each objFile As FileInfo In dirAttachmentTempFiles.GetFiles
670:                            strSourceFileOrg = objFile.FullName

690:                            objFileInfo = New cFileInfo
700:                            objFileInfo.SourceFile = strSourceFileOrg
710:                            objFileInfo.OutputFile = strParentPDFFile

720:                            If PDFParameters.dicFiles.ContainsKey(objFileInfo.SourceFile) = False Then
                                ' dicFiles was cleared just above, so the zip entry is replaced by
                                ' its extracted files, with the ContainsKey guard skipping
                                ' repeated keys. Every entry first points OutputFile at the chosen
                                ' path, and the loop below redirects each to "<temp PDF
                                ' folder>\<name>.pdf.tmp". For example, "report.docx" becomes
                                ' "report.pdf.tmp". strParentPDFFile is reused there and ends up
                                ' holding the last temp path. The user's choice survives in
                                ' PDFParameters.ParentPDFPath, which was set earlier.
                                PDFParameters.dicFiles.Add(objFileInfo.SourceFile, objFileInfo)
730:                            End If

740:                        Next objFile
750:                    End If
760:                    dirAttachmentTempFiles = Nothing
770:                End If

                'Processing of PDF attachment
780:                If PDFParameters.dicFiles.Count > 0 Then

                    'Load PDFTempAttachment in new temp Folder
790:                    strTempPDFFolder = mFileHandling.GetTempPDFSubFolder(strAttachmentsTempFolder)

800:                    For Each strSourceFile In PDFParameters.dicFiles.Keys
810:                        strParentPDFFile = fncClearEndSlash(strTempPDFFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strSourceFile) & ".pdf.tmp"

820:                        objFileInfo = PDFParameters.dicFiles.Item(strSourceFile)

830:                        If Not objFileInfo Is Nothing Then
840:                            objFileInfo.OutputFile = strParentPDFFile
850:                        End If

860:                    Next

870:                End If

880:            End If

890:        Else

900:            blnContinue = False

910:        End If

920:        saveFileDialog1 = Nothing

930:        If blnContinue = True Then

940:            fProgress = New frmProgress
950:            fProgress.ShowDialog()

960:        End If

ERR_Exit:
970:        Exit Sub

' Errors are only reported, and frmProgress is not shown if the error happens before it is opened.
ERR_Renamed:
980:        subGlobalErrorHandler(
          Err.Description, Err.Number, Erl(),
          "FileToPDFMain.QuickCombinePDF")

    End Sub

    ''' <summary>
    ''' Resume Next lets this run even when fProgress was never created or is already closed.
    ''' Err.Clear keeps that ignored error from reaching the caller's Err state.
    ''' </summary>
    Public Sub subEndProcess()
        'End (X) button was pressed on the GUI. So appropriate cleanup
        'functions should be called here
20:         On Error Resume Next

30:         fProgress.Close()
40:         fProgress = Nothing

50:         Err.Clear()

ERR_Exit:
120:        Exit Sub

ERR_Renamed:
130:        subGlobalErrorHandler(
          Err.Description, Err.Number, Erl(),
          "FileToPDFMain.FreeUpResources")
    End Sub

    ''' <summary>
    ''' Returns True only when a password flag is set and its matching text is non-empty. The open
    ''' password is checked first, then the permissions password. For example, blnOpenPassword True
    ''' with an empty strOpenPassword falls through to the permissions check. With neither pair
    ''' complete, or after a reported error, the result stays at the default False.
    ''' </summary>
    Public Function IsPasswordApplied() As Boolean

10:         On Error GoTo ERR_Renamed
20:         'This function returns true if password needs be applied to the PDF

        'Detect Open Password
190:        If PDFParameters.PDFSecurity.blnOpenPassword = True Then
200:            If PDFParameters.PDFSecurity.strOpenPassword <> "" Then
210:                IsPasswordApplied = True

220:                GoTo ERR_Exit
230:            End If
240:        End If

        'Detect Permission Password
250:        If PDFParameters.PDFSecurity.blnPermissionsPassword = True Then
260:            If PDFParameters.PDFSecurity.strPermissionsPassword <> "" Then
270:                IsPasswordApplied = True
280:            Else
300:            End If
        End If

ERR_Exit:
310:        Exit Function

ERR_Renamed:
330:        subGlobalErrorHandler(
          Err.Description, Err.Number, Erl(),
          "FileToPDFMain.IsPasswordApplied")

    End Function

    ''' <summary>
    ''' An image watermark counts only with a non-empty image path. A text watermark counts only
    ''' when its lines, joined with new lines and trimmed, are not empty. For example, {""} gives
    ''' False and {"DRAFT"} gives True. Every other case, including a reported error, returns the
    ''' default False.
    ''' </summary>
    Public Function IsWatermarkApplied() As Boolean

        On Error GoTo ERR_Renamed
20:         'This function returns true if watermark needs be applied to the PDF

30:         If PDFParameters.PDFWatermark.WatermarkType = enWatermarkType.ImageWatermark Then
40:             If PDFParameters.PDFWatermark.WatermarkImagePath <> "" Then
50:                 IsWatermarkApplied = True
60:                 GoTo ERR_Exit
70:             End If
80:         End If

90:         If PDFParameters.PDFWatermark.WatermarkType = enWatermarkType.TextWatermark Then
100:            If Not PDFParameters.PDFWatermark.watermarkText Is Nothing Then
110:                Dim strCleanText As String
120:                strCleanText = Trim(String.Join(ControlChars.NewLine, PDFParameters.PDFWatermark.watermarkText))
130:                If strCleanText <> "" Then
140:                    IsWatermarkApplied = True
150:                    GoTo ERR_Exit
160:                End If
170:            End If
180:        End If

ERR_Exit:
310:        Exit Function

ERR_Renamed:
330:        subGlobalErrorHandler(
          Err.Description, Err.Number, Erl(),
          "FileToPDFMain.IsWatermarkApplied")
    End Function

    ''' <summary>
    ''' Decides solely on a non-blank template name. Other Bates settings are not examined, and a
    ''' blank or space-only name gives False.
    ''' </summary>
    Public Function IsBatesApplied() As Boolean

        On Error GoTo ERR_Renamed
20:         'This function returns true if bates numbering needs be applied to the PDF

90:         If Trim(PDFParameters.PDFBates.BatesTemplateName) <> "" Then

140:            IsBatesApplied = True

150:        Else

        End If

ERR_Exit:
310:        Exit Function

ERR_Renamed:
330:        subGlobalErrorHandler(
          Err.Description, Err.Number, Erl(),
          "FileToPDFMain.IsBatesApplied")
    End Function

    ''' <summary>
    ''' Checks the watermark first and the password only if no watermark applies; Bates is not part
    ''' of this decision. The local variable shadows the module flag of the same name, so the caller
    ''' must assign the result itself, as QuickCombinePDF does.
    ''' </summary>
    Private Function IsPasswordProtectOrWatermarkRequired() As Boolean

10:         On Error GoTo ERR_Renamed

20:         Dim blnPasswordOrWatermarkAction As Boolean

30:         blnPasswordOrWatermarkAction = IsWatermarkApplied()

40:         If Not blnPasswordOrWatermarkAction Then
            ' Reached only when no watermark applies, so a True here means a password alone
            ' triggers post-processing.
            blnPasswordOrWatermarkAction = IsPasswordApplied()
        End If

50:         Return blnPasswordOrWatermarkAction

ERR_Exit:
60:         Exit Function

ERR_Renamed:
70:         subGlobalErrorHandler(
          Err.Description, Err.Number, Erl(),
          "FileToPDFMain.IsPasswordProtectOrWatermarkRequired")
    End Function

    ''' <summary>
    ''' The ".PASSWORD" marker is removed before anything else, a case-sensitive Replace. If the
    ''' resulting file is missing, the function exits and returns Nothing. The branch depends on the
    ''' module flag blnPasswordOrWatermarkAction, so that flag must already be set. On a successful
    ''' ApplyPassword, the secured temp output is renamed and the source is deleted only when
    ''' blnDeleteTempFile is True. Otherwise the untouched source itself is renamed from ".pdf.tmp".
    ''' </summary>
    Public Function ProcessPasswordAction(strOutputPDFFile As String, Optional blnDeleteTempFile As Boolean = True) As String
        'This will process the password, watermark function and will return the final PDF Path (given strOutputPDFFile)
        'If password or watermarking is applied, the original PDF is removed and
        'the password/watermark PDF is renamed with the original name.
        'Additionally, if password/watermarking function raise an error, then the original PDF will remain.
        'The function will always return the path to the final PDF.
10:         On Error GoTo ERR_Renamed

30:         Dim strFinalPDF As String
        ' Stays False if ApplyPassword fails, which routes the flow back to renaming the unsecured
        ' file.
        Dim blnApplyPasswordOrWatermark As Boolean = False

40:         strOutputPDFFile = Replace(strOutputPDFFile, ".PASSWORD", "")

50:         If Not My.Computer.FileSystem.FileExists(strOutputPDFFile) Then Exit Function

60:         If blnPasswordOrWatermarkAction = True Then

70:             Dim strFinalPDFPasswordOrWatermarkTempPath As String = ""

80:             strFinalPDFPasswordOrWatermarkTempPath = mFileHandling.GetFilePathWithoutExtension(strOutputPDFFile)

90:             blnApplyPasswordOrWatermark = ApplyPassword(strOutputPDFFile, strFinalPDFPasswordOrWatermarkTempPath, PDFParameters.PDFSecurity)

100:            If blnApplyPasswordOrWatermark = True Then

                'Rename PDF Again
110:                strFinalPDF = RenameOutputTmpToPdf(strFinalPDFPasswordOrWatermarkTempPath)

                'Delete original PDF
120:                On Error Resume Next
130:                If blnDeleteTempFile Then My.Computer.FileSystem.DeleteFile(strOutputPDFFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
140:                Err.Clear()

150:            Else
160:                strFinalPDF = RenameOutputTmpToPdf(strOutputPDFFile)
170:            End If

180:        Else

190:            strFinalPDF = RenameOutputTmpToPdf(strOutputPDFFile)

200:        End If

        'This maybe redundant
210:        If Not My.Computer.FileSystem.FileExists(strFinalPDF) Then
220:            strFinalPDF = strOutputPDFFile
230:        End If

240:        Return strFinalPDF

ERR_Exit:
250:        Exit Function

ERR_Renamed:
260:        subGlobalErrorHandler(
          Err.Description, Err.Number, Erl(),
          "FileToPDFMain.ProcessWatermarkPasswordAction")

    End Function

    ''' <summary>
    ''' Works only on an existing file. A name ending in ".pdf.tmp", compared in lowercase, loses
    ''' its last extension through GetFilePathWithoutExtensionGeneric. Any other name not ending in
    ''' ".pdf" gets ".pdf" appended. An existing file at the target name is deleted first so the
    ''' rename cannot collide. SafeFileRename receives only the new name, so the file stays in its
    ''' folder, and the full path is rebuilt from folder and name. Input already ending in ".pdf",
    ''' or not on disk, is returned unchanged.
    ''' </summary>
    Public Function RenameOutputTmpToPdf(strTempPath As String) As String
10:         On Error GoTo ERR_Renamed

20:         Dim strFinalPDFPath As String = strTempPath
30:         Dim strFinalPDFFolder As String = ""
40:         Dim strFinalPDFName As String = ""
50:         Dim strFinalPDFPathPasswordOrWatermark As String = ""

60:         If My.Computer.FileSystem.FileExists(strTempPath) Then

70:             If Right(LCase(strTempPath), 8) = ".pdf.tmp" Then

80:                 strFinalPDFPathPasswordOrWatermark = mFileHandling.GetFilePathWithoutExtensionGeneric(strTempPath)

90:                 strFinalPDFName = mFileHandling.fncGetFileName(strFinalPDFPathPasswordOrWatermark)

100:                If My.Computer.FileSystem.FileExists(strFinalPDFPathPasswordOrWatermark) Then
110:                    On Error Resume Next
120:                    mFileHandling.SafeFileDelete(strFinalPDFPathPasswordOrWatermark)
                    ' A failed delete of the old target is ignored so the rename is still
                    ' attempted.
                    Err.Clear()
130:                End If

140:                If My.Computer.FileSystem.FileExists(strTempPath) Then

150:                    mFileHandling.SafeFileRename(strTempPath, strFinalPDFName)

160:                    strFinalPDFFolder = mFileHandling.fncGetFolderPath(strTempPath)

170:                    strFinalPDFPath = fncClearEndSlash(strFinalPDFFolder) & "\" & strFinalPDFName

180:                End If
190:            Else

                ' Reached for an existing file without the ".pdf.tmp" suffix. For example,
                ' "C:\T\Name.docx" becomes "C:\T\Name.docx.pdf", while a path already ending in
                ' ".pdf" falls through unchanged.
                If Right(LCase(strTempPath), 4) <> ".pdf" Then

200:                    strFinalPDFName = mFileHandling.fncGetFileName(strTempPath) & ".pdf" '"FileNameOnly.pdf"
210:                    strFinalPDFPathPasswordOrWatermark = strTempPath & ".pdf" '"Name.docx.pdf"

220:                    If My.Computer.FileSystem.FileExists(strFinalPDFPathPasswordOrWatermark) Then

230:                        On Error Resume Next
240:                        mFileHandling.SafeFileDelete(strFinalPDFPathPasswordOrWatermark)
                        ' A failed delete is ignored here as well, leaving the rename to proceed.
                        Err.Clear()

250:                    End If

260:                    If My.Computer.FileSystem.FileExists(strTempPath) Then

270:                        mFileHandling.SafeFileRename(strTempPath, strFinalPDFName)

280:                        strFinalPDFFolder = mFileHandling.fncGetFolderPath(strTempPath)

290:                        strFinalPDFPath = fncClearEndSlash(strFinalPDFFolder) & "\" & strFinalPDFName

300:                    End If

310:                End If
            End If
320:        End If

330:        Return strFinalPDFPath

ERR_Exit:
340:        Exit Function

' Adds the input path and target name to the reported message so the failing file can be
' identified.
ERR_Renamed:
350:        subGlobalErrorHandler(Err.Description &
              vbCrLf & "Outputfile=" & strTempPath &
              vbCrLf & "strFinalPDFName=" & strFinalPDFName &
              "",
          Err.Number, Erl(),
          "FileToPDFMain.RenameOutputTmpToPdf")

    End Function

    ''' <summary>
    ''' Follows the same two suffix rules as RenameOutputTmpToPdf, but calls My.Computer.FileSystem
    ''' directly and uses GetFilePathWithoutExtension. It does not check that the source exists, so
    ''' a missing file makes RenameFile raise and the handler report it. Its return value is the new
    ''' file name only, not a full path, because RenameFile takes a name.
    ''' </summary>
    Public Function RenameOutputTmpToPdf2(strTempPath As String) As String
10:         On Error GoTo ERR_Renamed
20:         Dim strFinalPDFPath As String = strTempPath

30:         Dim strFinalPDFPathPasswordOrWatermark As String = ""

40:         If Right(LCase(strTempPath), 8) = ".pdf.tmp" Then

50:             strFinalPDFPathPasswordOrWatermark = mFileHandling.GetFilePathWithoutExtension(strTempPath)

60:             strFinalPDFPath = mFileHandling.fncGetFileName(strFinalPDFPathPasswordOrWatermark)

70:             If My.Computer.FileSystem.FileExists(strFinalPDFPathPasswordOrWatermark) Then
                ' Removes any earlier file with the target name, ignoring failures, so RenameFile
                ' does not hit an existing file.
                On Error Resume Next
80:                 My.Computer.FileSystem.DeleteFile(strFinalPDFPathPasswordOrWatermark)
                Err.Clear()
90:             End If

100:            My.Computer.FileSystem.RenameFile(strTempPath, strFinalPDFPath)

110:        Else

            ' Paths already ending in ".pdf" are returned untouched without any rename.
            If Right(LCase(strTempPath), 4) <> ".pdf" Then

120:                strFinalPDFPath = mFileHandling.fncGetFileName(strTempPath) & ".pdf" '"FileNameOnly.pdf"
130:                strFinalPDFPathPasswordOrWatermark = strTempPath & ".pdf" '"Name.docx.pdf"

140:                If My.Computer.FileSystem.FileExists(strFinalPDFPathPasswordOrWatermark) Then

                    ' Same pre-delete as above, for the appended ".pdf" name.
                    On Error Resume Next
150:                    My.Computer.FileSystem.DeleteFile(strFinalPDFPathPasswordOrWatermark)
                    Err.Clear()

160:                End If

170:                My.Computer.FileSystem.RenameFile(strTempPath, strFinalPDFPath)

200:            End If
        End If

210:        Return strFinalPDFPath

ERR_Exit:
220:        Exit Function

ERR_Renamed:
230:        subGlobalErrorHandler(
          Err.Description, Err.Number, Erl(),
          "FileToPDFMain.RenameOutputTmpToPdf2")

    End Function

    ''' <summary>
    ''' Does nothing while intEmbedUnsupportedFilesInOriginalFormat is 0. There is no local error
    ''' handler, so a failure here propagates to the caller.
    ''' </summary>
    Private Sub EmbedUnsupportedAttachmentsToPdf(strAttachmentsTempFolderPath As String, OriginDestinationFile As String)
        Dim strFile() As String

        If objGlobalSettings.intEmbedUnsupportedFilesInOriginalFormat <> 0 Then
            'Embed unsupported attachments
            strFile = GetUnsupportedAttachmentsInfo(strAttachmentsTempFolderPath)

            ' When no unsupported files are found, the list passed in holds one empty string
            ' rather than being empty.
            EmbedAttachmentToExistingPdfFile(OriginDestinationFile, strFile, "", 1, "")
        End If

    End Sub

    ''' <summary>
    ''' Lists the full paths of files in the folder that are not a supported source format. Names
    ''' containing "Untitled Attachment" or " ---" are skipped. The paths are joined with CRLF and
    ''' split back into an array. A missing folder, or no matches, gives Split("") and therefore a
    ''' single empty string. After a reported error the function returns Nothing.
    ''' </summary>
    Public Function GetUnsupportedAttachmentsInfo(strAttachmentFolderPath As String)

10:         On Error GoTo ERR_Renamed

20:         Dim strFileNames As String = ""
30:         Dim lngNbAttachment As Integer = 0

50:         If My.Computer.FileSystem.DirectoryExists(strAttachmentFolderPath) Then

60:             Dim dirAttachmentTempFiles As DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strAttachmentFolderPath)

70:             If Not dirAttachmentTempFiles Is Nothing Then

80:                 lngNbAttachment = dirAttachmentTempFiles.GetFiles.Count

90:                 For Each objFile As FileInfo In dirAttachmentTempFiles.GetFiles

                    ' Files whose names contain this text are left out before the format check
                    ' runs.
                    If InStr(objFile.Name, "Untitled Attachment") = 0 Then

110:                        If Not mFileExtension.IsSupportedSourceFileFormat(objFile.Name) Then

                            ' Files named with " ---" are excluded even when their format is
                            ' unsupported.
                            If InStr(objFile.Name, " ---") = 0 Then
120:                                If strFileNames = "" Then
130:                                    strFileNames = objFile.FullName
140:                                Else
150:                                    strFileNames = strFileNames & vbCrLf & objFile.FullName
160:                                End If
                            End If

170:                        End If

                    End If
190:                Next objFile

200:            End If

210:        End If

220:        Return Split(strFileNames, vbCrLf)
ERR_Exit:
230:        Exit Function
ERR_Renamed:
240:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.GetUnsupportedAttachmentsInfo")
    End Function

End Module
