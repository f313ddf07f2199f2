Imports System.IO
Imports PeldeNor.FileToPDFHelper

''' <summary>Image placement choices of the image-to-PDF path (intOriginalSize: 0 fits the page).</summary>
Public Enum pfImageSize
    pfNew = 0
End Enum

''' <summary>Page orientation as the settings store it (intPaperOrientation: 0 portrait).</summary>
Public Enum pfPaperOrientation
    pfPortrait = 0
End Enum

''' <summary>
''' The program's steps that its modules call by name: single ZIP and multi-page TIFF set-up,
''' appending to an existing PDF, password and watermark step, e-mailing the PDFs, the help file
''' and the 64-bit restart.
''' </summary>
Partial Public Module mMain

    Private Const HELP_PDF As String = "PDFConverterManual.pdf"

    ''' <summary>Opens the manual (PDFConverterManual.pdf in the program folder) when it is there.</summary>
    Public Sub OpenHelpPDFFile()
10:     On Error GoTo ErrHandler
20:     Dim strHelpFile As String = String.Concat(fncClearEndSlash(GetAppFolderPath), "\", HELP_PDF)
30:     If My.Computer.FileSystem.FileExists(strHelpFile) Then
40:         ExecuteShell(strHelpFile)
50:     Else
60:         MsgBox("The manual " & HELP_PDF & " was not found in " & GetAppFolderPath() & ".", MsgBoxStyle.Information, TOOLBARNAME)
70:     End If
80:     Exit Sub
ErrHandler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.OpenHelpPDFFile")
    End Sub

    ''' <summary>
    ''' Redemption could not start in this process because Office is 64-bit: the 64-bit build of
    ''' the program (PeldeNor.FileToPDFProcess64.exe beside this one) is started with the same
    ''' command line.
    ''' </summary>
    Public Sub start64App(ByVal strCommand As String)
10:     On Error GoTo ErrHandler
20:     Dim strApp As String = fncClearEndSlash(GetAppFolderPath()) & "\PeldeNor.FileToPDFProcess64.exe"
30:     If My.Computer.FileSystem.FileExists(strApp) Then
40:         Process.Start(strApp, strCommand)
50:     Else
60:         MsgBox("The 64-bit PDF Converter (" & strApp & ") is needed with 64-bit Outlook and was not found.", MsgBoxStyle.Exclamation, TOOLBARNAME)
70:     End If
80:     Exit Sub
ErrHandler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.start64App")
    End Sub

    ''' <summary>
    ''' A single ZIP file: extracts it into a temporary folder and sets the job so that its files
    ''' are converted (and merged when the export mode says so) to "&lt;zip name&gt;.pdf" in the ZIP's
    ''' folder, or its X subfolder when intZipFileToPDFSubfolder is set. strOutputFolder returns
    ''' that folder.
    ''' </summary>
    Public Function InitializeSingleZipConversionProcess(ByRef strZipFile As String, ByRef strOutputFolder As String, ByVal intExportMode As enPDFExportMode) As Boolean
10:     On Error GoTo ErrHandler
20:     strOutputFolder = fncClearEndSlash(fncGetFolderPath(strZipFile))
30:     If objGlobalSettings.intZipFileToPDFSubfolder <> 0 Then strOutputFolder = fncClearEndSlash(GetXSubFolder(strZipFile))
40:     Return PrepareContainerJob(strZipFile, strOutputFolder, intExportMode, True)
ErrHandler:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.InitializeSingleZipConversionProcess")
60:     Return False
    End Function

    ''' <summary>The same for a ZIP dropped in a watched folder: the output goes to the rule's folder.</summary>
    Public Function InitializeSingleZipConversionProcessAuto(ByRef strZipFile As String, ByRef strOutputFolder As String, ByVal intExportMode As enPDFExportMode, ByVal objAutomation As cAutomation) As Boolean
10:     On Error GoTo ErrHandler
20:     strOutputFolder = fncClearEndSlash(objAutomation.OutputFolder)
30:     If objGlobalSettings.intZipFileToPDFSubfolder <> 0 Then strOutputFolder = fncClearEndSlash(GetXSubFolder(strOutputFolder & "\" & fncGetFileName(strZipFile)))
40:     Return PrepareContainerJob(strZipFile, strOutputFolder, intExportMode, True)
ErrHandler:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.InitializeSingleZipConversionProcessAuto")
60:     Return False
    End Function

    ''' <summary>
    ''' A single multi-page TIFF: its pages are split into a temporary folder, converted, and
    ''' merged into "&lt;tiff name&gt;.pdf" beside it (intTiFFChoice) or kept as one PDF per page.
    ''' </summary>
    Public Function InitializeSingleTIFFConversionProcess(ByRef strTiffFile As String, ByRef strOutputFolder As String) As Boolean
10:     On Error GoTo ErrHandler
20:     strOutputFolder = fncClearEndSlash(fncGetFolderPath(strTiffFile))
30:     Return PrepareContainerJob(strTiffFile, strOutputFolder, PDFParameters.PDFExportMode, False)
ErrHandler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.InitializeSingleTIFFConversionProcess")
50:     Return False
    End Function

    Public Function InitializeSingleTIFFConversionProcessAuto(ByRef strTiffFile As String, ByRef strOutputFolder As String, ByVal objAutomation As cAutomation) As Boolean
10:     On Error GoTo ErrHandler
20:     strOutputFolder = fncClearEndSlash(objAutomation.OutputFolder)
30:     Return PrepareContainerJob(strTiffFile, strOutputFolder, PDFParameters.PDFExportMode, False)
ErrHandler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.InitializeSingleTIFFConversionProcessAuto")
50:     Return False
    End Function

    ''' <summary>
    ''' Opens the container (ZIP extracted, TIFF split into pages) into a temporary folder and sets
    ''' the queued entry's attachments folder and its output "&lt;folder&gt;\&lt;name&gt;.pdf.tmp".
    ''' </summary>
    Private Function PrepareContainerJob(ByVal strSource As String, ByVal strOutputFolder As String, ByVal intExportMode As enPDFExportMode, ByVal blnZip As Boolean) As Boolean
10:     Dim objFileInfo As cFileInfo = Nothing
20:     Dim strTemp As String = fncClearEndSlash(GetTempSubFolder())
30:     If PDFParameters.dicFiles.ContainsKey(strSource) Then objFileInfo = PDFParameters.dicFiles(strSource)
40:     If objFileInfo Is Nothing Then Return False
50:     If Not My.Computer.FileSystem.DirectoryExists(strOutputFolder) Then My.Computer.FileSystem.CreateDirectory(strOutputFolder)
60:     If blnZip Then
70:         ExtractZipFile(strSource, strTemp, intExportMode, False, CType(-1, enPDFExportMode), False, "")
80:     ElseIf Not mTIFF.SplitMultiTIFF(strSource, strTemp) Then
90:         Return False
100:    End If
110:    objFileInfo.AttachmentsFolder = strTemp
120:    objFileInfo.OutputFile = strOutputFolder & "\" & GetFileNameWithoutExtension(strSource) & ".pdf.tmp"
130:    PDFParameters.PDFExportMode = intExportMode
140:    PDFParameters.ParentPDFPath = objFileInfo.OutputFile
150:    Return True
    End Function

    ''' <summary>
    ''' Append (action 1): the default templates are loaded, then the queued files are converted
    ''' and added to PDFParameters.ExistingPDFFile (chosen in frmAppend) by ToPDFAppend in the
    ''' progress window.
    ''' </summary>
    Public Sub AppendToExistingPDF()
10:     On Error GoTo ErrHandler
20:     Dim strTemplate As String
30:     If Trim(objGlobalSettings.DefaultTemplateWatermark) <> "" Then
40:         strTemplate = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateWatermark & ".wprofile"
50:         PDFParameters.PDFWatermark = LoadTemplateWatermark(strTemplate)
60:     End If
70:     If Trim(objGlobalSettings.DefaultTemplateSecurity) <> "" Then
80:         strTemplate = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateSecurity & ".sprofile"
90:         PDFParameters.PDFSecurity = LoadTemplateSecurity(strTemplate)
100:    End If
110:    If Trim(objGlobalSettings.DefaultTemplateBates) <> "" Then
120:        strTemplate = fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateBates & ".bprofile"
130:        PDFParameters.PDFBates = LoadTemplateBates(strTemplate)
140:    End If
150:    blnPasswordOrWatermarkAction = IsPasswordProtectOrWatermarkRequired()
160:    If PDFParameters.dicFiles.Count = 0 OrElse Not My.Computer.FileSystem.FileExists(PDFParameters.ExistingPDFFile) Then Exit Sub
170:    PDFParameters.blnAppendToExistingPDF = True
180:    PDFParameters.blnContinue = True
190:    fProgress = New frmProgress
200:    fProgress.ShowDialog()
210:    Exit Sub
ErrHandler:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.AppendToExistingPDF")
    End Sub

    ''' <summary>
    ''' The watermark and password step: strInputPDF gets the job's watermark (text or image) and
    ''' then its security (passwords and permissions), written to strOutputPDF. True when
    ''' strOutputPDF was written.
    ''' </summary>
    Public Function ApplyPassword(ByVal strInputPDF As String, ByVal strOutputPDF As String, ByVal objSecurity As mSettings.sPDFSecurity) As Boolean
10:     On Error GoTo ErrHandler
20:     Dim objManipulation As New PdfManipulation2
30:     Dim strCurrent As String = Replace(strInputPDF, ".PASSWORD", "")
40:     Dim strWatermarked As String = ""
50:     If IsWatermarkApplied() Then
60:         strWatermarked = fncClearEndSlash(GetTempSubFolder()) & "\" & GenerateGUID() & ".pdf"
70:         Dim objDoc As New SelectPdf.PdfDocument(strCurrent)
80:         With PDFParameters.PDFWatermark
90:             If .WatermarkType = enWatermarkType.ImageWatermark Then
100:                objManipulation.AddWatermarkImage(objDoc, .WatermarkImagePath, .watermarkFontOpacity)
110:            Else
120:                objManipulation.AddWatermarkText(objDoc, .watermarkText, .Font, .watermarkFontSize, .watermarkFontColor, .watermarkFontOpacity)
130:            End If
140:        End With
150:        objDoc.Save(strWatermarked)
160:        objDoc.Close()
170:        strCurrent = strWatermarked
180:    End If
190:    With objSecurity
200:        If (.blnOpenPassword And .strOpenPassword <> "") Or (.blnPermissionsPassword And .strPermissionsPassword <> "") Then
210:            objManipulation.SetSecurityPasswords(strCurrent, strOutputPDF, objSecurity)
220:        Else
230:            My.Computer.FileSystem.CopyFile(strCurrent, strOutputPDF, True)
240:        End If
250:    End With
260:    If strWatermarked <> "" Then SafeFileDelete(strWatermarked)
270:    Return My.Computer.FileSystem.FileExists(strOutputPDF)
ErrHandler:
280:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.ApplyPassword")
290:    Return False
    End Function

    ''' <summary>
    ''' Opens a new Outlook message with the PDFs (one path a line; ".pdf.tmp" ones renamed to
    ''' ".pdf" first) attached, for the user to address and send.
    ''' </summary>
    Public Sub AttachPDFsToMail(ByVal strPDFFiles As String)
10:     On Error GoTo ErrHandler
20:     Dim objMail As Object
30:     mOutlookCode.subGetOutlook(6)
40:     If mOutlookCode.oua Is Nothing Then
50:         MsgBox("Outlook could not be started to send the PDF files.", MsgBoxStyle.Exclamation, TOOLBARNAME)
60:         Exit Sub
70:     End If
80:     objMail = mOutlookCode.oua.CreateItem(0)
90:     For Each strFile As String In Split(strPDFFiles, vbCrLf)
100:        If Trim(strFile) = "" Then Continue For
110:        strFile = Replace(strFile, ".PASSWORD", "")
120:        If LCase(strFile).EndsWith(".pdf.tmp") AndAlso My.Computer.FileSystem.FileExists(strFile) Then strFile = RenameOutputTmpToPdf(strFile)
130:        If My.Computer.FileSystem.FileExists(strFile) Then objMail.Attachments.Add(strFile)
140:    Next
150:    objMail.Subject = "PDF files: " & Join(Split(strPDFFiles, vbCrLf).Where(Function(f) Trim(f) <> "").Select(Function(f) GetFileNameWithoutExtension(GetFileNameWithoutExtension(f))).ToArray(), ", ")
160:    objMail.Display()
170:    Exit Sub
ErrHandler:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.AttachPDFsToMail")
    End Sub

    ''' <summary>A message to the user (the process has no tray balloon of its own): a message box.</summary>
    Public Function PopupMessage(ByVal strMsg As String, Optional ByVal strTitle As String = TOOLBARNAME) As Boolean
        MsgBox(strMsg, MsgBoxStyle.Information, strTitle)
        Return True
    End Function

    ''' <summary>
    ''' FreeImage's format of an image file by its extension, and in intLoad the load flags it is
    ''' read with (accurate JPEG keeping CMYK, PNG without gamma, CMYK TIFF); FIF_UNKNOWN otherwise.
    ''' </summary>
    Public Function getFreeImageFormat(ByVal strFile As String, Optional ByRef intLoad As FreeImageAPI.FREE_IMAGE_LOAD_FLAGS = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.DEFAULT) As FreeImageAPI.FREE_IMAGE_FORMAT
        intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.DEFAULT
        Select Case LCase(GetExtensionNameWithoutDotFromFileName(strFile))
            Case "bmp", "dib" : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_BMP
            Case "ico" : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_ICO
            Case "jpg", "jpeg", "jpe", "jif"
                intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.JPEG_ACCURATE Or FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.JPEG_CMYK
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_JPEG
            Case "png"
                intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.PNG_IGNOREGAMMA
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PNG
            Case "gif" : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_GIF
            Case "tif", "tiff"
                intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.TIFF_CMYK
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_TIFF
            Case "tga", "targa" : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_TARGA
            Case "pcx" : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PCX
            Case "psd" : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PSD
            Case "ppm" : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PPM
            Case "pbm" : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PBM
            Case "pgm" : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PGM
            Case "wbmp" : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_WBMP
            Case "j2k", "j2c" : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_J2K
            Case "jp2" : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_JP2
            Case Else : Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_UNKNOWN
        End Select
    End Function

End Module
