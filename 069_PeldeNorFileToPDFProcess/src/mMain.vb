' Converts, merges, appends or emails files as PDFs, depending on the action named on the command
' line. Main reads the command line. An empty command opens the converter options, and "Settings"
' opens the settings form. Otherwise the last argument picks the action, a dialog or the email
' setting picks the export mode, and the other arguments are gathered as files or folders into
' PDFParameters.dicFiles. It then checks the license and runs the chosen action.
' ScanFolderForFiles walks folders recursively into the same dictionary, and
' CreateFolderHeadingPage writes an HTML title page for each folder when merging into one PDF. The
' module-level flags set while gathering files are shared with the processing code through this
' module.
Imports PeldeNor.FileToPDFHelper

Imports SelectPdf

Partial Public Module mMain

    Public Const TOOLBARNAME As String = "PeldeNor PDF Converter Process"

    Public blnCancelProcessing As Boolean = False

    Public objUISettings As New cUISettings
    ''' <summary>
    ''' True only when the program started with no command-line arguments, which also selects the
    ''' ShellConverter action.
    ''' </summary>
    Public blnEmptyCommand As Boolean = False

    ''' <summary>
    ''' Created and shown modally only on the ShellConverter path, and only after the options dialog
    ''' returns OK with PDFParameters.blnContinue set.
    ''' </summary>
    Dim fProgress As frmProgress

    Public blnInitializedPDFWatermark, blnInitializePDFSecurity, blnInitializedPDFBates As Boolean


    ''' <summary>
    ''' Set after all arguments are gathered. Single-file mode means the dictionary holds exactly
    ''' one entry, and blnZipFile tells whether that entry is a zip. Folder-only mode means a folder
    ''' was scanned and no individual file argument was accepted.
    ''' </summary>
    Public blnSingleFileMode, blnZipFile, blnFolderModeOnly As Boolean
    ''' <summary>
    ''' Holds the name of the folder argument scanned last, because each folder argument overwrites
    ''' it.
    ''' </summary>
    Public strRootFolderName As String

    ''' <summary>
    ''' Filled only in single-file mode when the one file is a TIFF and not a zip. The file and
    ''' intMultiPagesCount are both passed to mTIFF.IsTIFFMultiPage.
    ''' </summary>
    Public blnMultiPagesTiffFile As Boolean
    Public intMultiPagesCount As Integer = 0

    Public ProcessedPDFFiles As String = ""

    ''' <summary>
    ''' Set only on the ShellConverter path, just before the progress form opens.
    ''' </summary>
    Private blnPasswordOrWatermarkAction As Boolean

    ''' <summary>
    ''' Entry point. The Redemption session starts first. If it fails after being initialised, the
    ''' command line is handed to start64App and Main returns. Each action branch at the end calls
    ''' subGetLicense except AutoPDF. QuickPDF, AppendToExistingPDF, EmailPDF and QuickCombinePDF
    ''' run only when blnEval is set afterwards. The Settings shortcut and the About and License
    ''' actions return early, before subEndProcess.
    ''' </summary>
    Public Sub Main()

10:     On Error GoTo L4

        ' The SelectPdf global license key is assigned before any other work, so it is in place
        ' for every conversion that follows.
        Dim _LicenseKey As String
        _LicenseKey = "YOUR_SELECTPDF_LICENSE_KEY"
        SelectPdf.GlobalProperties.LicenseKey = _LicenseKey

20:     Application.EnableVisualStyles()

30:     Dim blnInitializedRedemption As Boolean = False

40:     If Not mRedemption.StartRdoSession(blnInitializedRedemption) Then
50:         If blnInitializedRedemption Then
60:             start64App(Command())
70:             Exit Sub
80:         End If
90:     End If

100:    Dim strAction As String = ""


110:    Dim strTempOutputFolder As String
120:    strTempOutputFolder = ""
130:    PDFParameters.dicFiles = New Dictionary(Of String, cFileInfo)
140:    PDFParameters.PDFWatermark = Nothing
150:    PDFParameters.PDFSecurity = Nothing
160:    PDFParameters.PDFBates = Nothing
170:    Call InitializeLanguagePhrases()
180:    objGlobalSettings = New cSettings

190:    objGlobalSettings.ReadSettings()

200:    strAction = Command()

210:    If strAction = "" Then
220:        blnEmptyCommand = True
230:        ActionType = enActionType.ShellConverter
240:    ElseIf strAction = "Settings" Then

250:        Dim frmSetting As New frmSettings
260:        frmSetting.ShowDialog()
270:        Call subEnd()
280:        Exit Sub

290:    Else

300:        Dim Args As Object = Environment.GetCommandLineArgs()

            ' intTotalArgs excludes the executable path at index 0. InitDirectoryFile runs for a
            ' direct file argument only when intTotalArgs is above 2. For example, exe, file1,
            ' file2, action gives a length of 4 and a total of 3, so it runs; exe, file, action
            ' gives a total of 2, so it does not.
            Dim intTotalArgs, intValidCount As Integer
310:        intTotalArgs = 0
320:        intValidCount = 0
330:        Dim blnFolderScan As Boolean = False

350:        ActionType = Args(Args.Length - 1) ' ActionType parameters must be the last one

360:        Dim cFileInfo As cFileInfo
370:        Dim filePart As String = ""

390:        Dim blnSupportedFileType As Boolean = False
400:        Dim blnBannedFileExtension As Boolean = False

460:        Dim strEmailTempPDFFolder As String = ""

490:        Dim frmAppend As frmAppend
            ' The merger's dialog picks Portfolio (embed) or OnePDF. Only OnePDF gets a temporary
            ' subfolder, which becomes strTempOutputFolder for the per-file intermediate outputs.
            Dim frmCombineAll As fCombineAll

500:        If ActionType = enActionType.ShellMerger Then
510:            frmCombineAll = New fCombineAll

520:            If frmCombineAll.ShowDialog <> DialogResult.OK Then
                    ' Cancelling returns straight away, skipping subEndProcess and subEnd at the
                    ' bottom of Main.
                    Exit Sub
                End If

530:            If frmCombineAll.optEmbed.Checked Then
540:                PDFParameters.PDFExportMode = enPDFExportMode.Portfolio
550:            Else
560:                PDFParameters.PDFExportMode = enPDFExportMode.OnePDF
570:                strTempOutputFolder = GetTempSubFolder()
580:            End If
590:            frmCombineAll = Nothing
600:        Else
                ' The appender mirrors the merger: the attachments option gives a Portfolio,
                ' anything else gives OnePDF with a temporary output folder.
                If ActionType = enActionType.ShellAppender Then
610:                frmAppend = New frmAppend

620:                If frmAppend.ShowDialog <> DialogResult.OK Then
                        ' Cancelling here also bypasses the end-of-process calls.
                        Exit Sub
                    End If

630:                If frmAppend.optAttachments.Checked Then
640:                    PDFParameters.PDFExportMode = enPDFExportMode.Portfolio
650:                Else
660:                    PDFParameters.PDFExportMode = enPDFExportMode.OnePDF
670:                    strTempOutputFolder = GetTempSubFolder()
680:                End If
690:                frmAppend = Nothing
700:            Else
                    ' Quick and auto conversion write one PDF per document. For email,
                    ' intEmailChoice 0 gives one PDF per file in a temp folder, 1 gives one merged
                    ' PDF, and any other value gives a portfolio. In every email case
                    ' AttachToEmail is set and ParentPDFPath points into a fresh temp subfolder.
                    If ActionType = enActionType.ShellQuickConverter Or ActionType = enActionType.ShellAutoConverter Then
710:                    PDFParameters.PDFExportMode = enPDFExportMode.PerDocument
720:                ElseIf ActionType = enActionType.ShellEmail Then
730:                    If objGlobalSettings.intEmailChoice = 0 Then
                            'each file handled as a stand-alone PDF
740:                        PDFParameters.PDFExportMode = enPDFExportMode.PerDocument
750:                        PDFParameters.AttachToEmail = True
760:                        strEmailTempPDFFolder = GetTempSubFolder()
770:                        PDFParameters.ParentPDFPath = strEmailTempPDFFolder
780:                    ElseIf objGlobalSettings.intEmailChoice = 1 Then
                            'all files into one single PDF file
790:                        PDFParameters.PDFExportMode = enPDFExportMode.OnePDF
800:                        PDFParameters.AttachToEmail = True
                            ' For the single merged PDF, ParentPDFPath is a file path, not a
                            ' folder: the temp folder, then EmailOnePDFName with ".pdf.tmp"
                            ' appended.
                            Dim strTempPDFFile As String
810:                        strEmailTempPDFFolder = GetTempSubFolder()
820:                        strTempPDFFile = mPDFMerger.fncClearEndSlash(strEmailTempPDFFolder) & "\" & objGlobalSettings.EmailOnePDFName & ".pdf.tmp"
830:                        PDFParameters.ParentPDFPath = strTempPDFFile
840:                    Else
                            'all files into one single portfolio PDF file
850:                        PDFParameters.PDFExportMode = enPDFExportMode.Portfolio
860:                        PDFParameters.AttachToEmail = True
                            ' The portfolio path is built the same way from EmailPortfolioName,
                            ' again with the ".pdf.tmp" suffix.
                            Dim strTempPortFile As String
870:                        strEmailTempPDFFolder = GetTempSubFolder()
880:                        strTempPortFile = mPDFMerger.fncClearEndSlash(strEmailTempPDFFolder) & "\" & objGlobalSettings.EmailPortfolioName & ".pdf.tmp"
890:                        PDFParameters.ParentPDFPath = strTempPortFile
900:                    End If

910:                ElseIf ActionType = enActionType.ShellLicense Then
920:                    ShowLicenseForm()
930:                    Exit Sub
940:                ElseIf ActionType = enActionType.ShellAboutBox Then
950:                    ShowAboutForm()
960:                    Exit Sub
970:                End If

                End If

            End If


980:        intTotalArgs = Args.Length - 1

990:        For k As Integer = 1 To Args.Length - 1 ' process only input files, output files folders etc except the ActionType

1000:           filePart = Args(k)
1010:           If My.Computer.FileSystem.DirectoryExists(filePart) Then

                    'handle folder

1020:               Dim objFolder As IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(filePart)
1030:               If Not objFolder Is Nothing Then

1040:                   blnFolderScan = True

1050:                   strRootFolderName = objFolder.Name

1060:                   ScanFolderForFiles(objFolder, strTempOutputFolder)
1070:               End If
1080:               objFolder = Nothing

1090:           ElseIf My.Computer.FileSystem.FileExists(filePart) Then
                    'handle file or zip file 
1100:               blnBannedFileExtension = IsBannedFileExtension(filePart)
1110:               If Not blnBannedFileExtension Then

1120:                   blnSupportedFileType = IsPortFolioOutput()
1130:                   If Not blnSupportedFileType Then
1140:                       blnSupportedFileType = IsFileExtensionSupported(filePart)
1150:                   End If


1160:                   If blnSupportedFileType Then
1170:                       intValidCount += 1
1180:                       blnFolderScan = False
1190:                       cFileInfo = New cFileInfo
1200:                       cFileInfo.SourceFile = filePart
1210:                       If intTotalArgs > 2 Then
1220:                           Call InitDirectoryFile(filePart, cFileInfo, strTempOutputFolder)
1230:                       End If
1240:                       If Not PDFParameters.dicFiles.ContainsKey(cFileInfo.SourceFile) Then
                                ' The dictionary is keyed by source path, so a file named twice,
                                ' or also found by a folder scan, is kept once with its first
                                ' cFileInfo.
                                Call PDFParameters.dicFiles.Add(cFileInfo.SourceFile, cFileInfo)
                            End If
1250:                   End If

1260:               End If

1270:           End If

1280:       Next

1290:       If blnFolderScan And intValidCount = 0 Then
1300:           blnFolderModeOnly = True
1310:       End If

1320:       If PDFParameters.dicFiles.Count = 1 Then
1330:           blnSingleFileMode = True
1340:           filePart = PDFParameters.dicFiles.First.Key
1350:           blnZipFile = IsZipFile(filePart)
1360:           If Not blnZipFile Then
1370:               If IsTiffFile(filePart) Then
1380:                   blnMultiPagesTiffFile = mTIFF.IsTIFFMultiPage(filePart, intMultiPagesCount)
1390:               End If
1400:           End If
1410:       End If

1420:   End If


1430:   If ActionType = enActionType.ShellQuickConverter Then

1440:       Call subGetLicense(True)
1450:       If blnEval Then
1460:           QuickPDF()
1470:       End If

1480:   ElseIf ActionType = enActionType.ShellConverter Then

1490:       subGetLicense(False)

1500:       Dim mFrmShellOptions As New frmShellOptions
1510:       If mFrmShellOptions.ShowDialog() = DialogResult.OK Then

1520:           If PDFParameters.blnContinue Then
1530:               blnPasswordOrWatermarkAction = IsPasswordProtectOrWatermarkRequired()

1540:               fProgress = New frmProgress
1550:               fProgress.ShowDialog()
1560:           End If
1570:       End If
1580:       On Error Resume Next
1590:       mFrmShellOptions.Close()
1600:       mFrmShellOptions = Nothing
1610:       Err.Clear()

1620:   ElseIf ActionType = enActionType.ShellAppender Then
1630:       Call subGetLicense(True)

1640:       If blnEval Then
1650:           AppendToExistingPDF()
1660:       End If

1670:   ElseIf ActionType = enActionType.ShellEmail Then
1680:       Call subGetLicense(True)
1690:       If blnEval Then
1700:           EmailPDF()
1710:       End If
1720:   ElseIf ActionType = enActionType.ShellMerger Then
1730:       Call subGetLicense(True)
1740:       If blnEval Then
1750:           QuickCombinePDF()
1760:       End If
1770:   ElseIf ActionType = enActionType.ShellSettings Then
1780:       Call subGetLicense(False)
1790:       Dim frmSetting As New frmSettings
1800:       frmSetting.ShowDialog()
1810:   ElseIf ActionType = enActionType.ShellAutoConverter Then
1820:       AutoPDF()

1830:   End If

1840:   Call subEndProcess()
1850:   Call subEnd()
1860:   Exit Sub
' Erl reports the numbered line that raised the error, so the global handler receives the failing
' step along with the error text and number.
L4:
1870:   Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.Initialize")
        ' After an error, Main leaves without calling subEndProcess or subEnd.
        Exit Sub
    End Sub
    ''' <summary>
    ''' Creates a new GUID-named folder under the temp path, so two source folders with the same
    ''' name cannot overwrite each other's heading file. It writes a centred "Folder: &lt;name&gt;"
    ''' HTML page there and returns its path. For example, folder "Invoices" gives
    ''' &lt;temp&gt;\&lt;guid&gt;\Invoices.folder. On error the handler runs and no path is
    ''' assigned.
    ''' </summary>
    Private Function CreateFolderHeadingPage(FolderName As String) As String
10:     On Error GoTo L0
        Dim strTempFolderPath, strFolderHeadingFile, strHTML As String
20:     strTempFolderPath = fncClearEndSlash(fncGetTempPath()) & "\" & GenerateGUID() & "\"
30:     If Not My.Computer.FileSystem.DirectoryExists(strTempFolderPath) Then
40:         My.Computer.FileSystem.CreateDirectory(strTempFolderPath)
50:     End If
        ' The ".folder" extension marks the file as a heading page rather than a user file, and
        ' the folder name goes unchanged into both the file name and the HTML.
        strFolderHeadingFile = fncClearEndSlash(strTempFolderPath) & "\" & FolderName & ".folder"
70:     strHTML = "<html><head><title>" & FolderName & "</title></head><body><table border='0' width='100%' height='100%' cellspacing='0' cellpadding='0'><tr><td><p align='center'><b><font size='5'>Folder: " & FolderName & "</font></b></td></tr></table></body></html>"
80:     My.Computer.FileSystem.WriteAllText(strFolderHeadingFile, strHTML, False)
90:     CreateFolderHeadingPage = strFolderHeadingFile
        Exit Function
L0:
110:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.CreateFolderHeadingPage")
    End Function
    ''' <summary>
    ''' Adds every acceptable file directly in objParentFolder to PDFParameters.dicFiles, then
    ''' recurses into subfolders when that setting is on. Each level can first add its own heading
    ''' page, so every folder in the tree gets one when merging into one PDF.
    ''' </summary>
    Public Sub ScanFolderForFiles(objParentFolder As IO.DirectoryInfo, strTempOutputFolder As String)


        Dim objSubDirectoryInfo As IO.DirectoryInfo
        Dim strFilePath As String
        Dim blnSupportedFileType, blnFileExtensionTypeFound As Boolean
        Dim currentCFileInfo As cFileInfo


        ' The integer setting acts as a Boolean: any nonzero value turns on folder title pages,
        ' and they are added only for the merger in OnePDF mode.
        If objGlobalSettings.intInsertFolderTitlePage Then

            If ActionType = enActionType.ShellMerger Then
                If PDFParameters.PDFExportMode = enPDFExportMode.OnePDF Then
                    ' insert a heading page to identify files from different folders
                    currentCFileInfo = New cFileInfo
                    currentCFileInfo.SourceFile = CreateFolderHeadingPage(objParentFolder.Name)
                    ' The heading page's output name is GetFilePathWithoutExtension of the heading
                    ' file plus ".pdf.tmp", which places it beside the heading file in its GUID
                    ' folder.
                    currentCFileInfo.OutputFile = GetFilePathWithoutExtension(currentCFileInfo.SourceFile) & ".pdf.tmp"
                    If Not PDFParameters.dicFiles.ContainsKey(currentCFileInfo.SourceFile) Then
                        Call PDFParameters.dicFiles.Add(currentCFileInfo.SourceFile, currentCFileInfo)
                    End If
                End If
            End If
        End If


        ' Only files directly inside this folder are listed here; deeper levels come from the
        ' recursion below.
        For Each FileConn As System.IO.FileInfo In objParentFolder.GetFiles

            blnFileExtensionTypeFound = False
            strFilePath = FileConn.FullName

            If Not IsBannedFileExtension(strFilePath) Then

                ' Portfolio output accepts any file type that is not banned, since files are
                ' embedded rather than converted. Other modes also require a supported extension.
                blnSupportedFileType = IsPortFolioOutput()
                If Not blnSupportedFileType Then
                    blnSupportedFileType = IsFileExtensionSupported(strFilePath)
                End If

                If blnSupportedFileType Then
                    ' Quick conversion skips files that are already PDFs, because they need no
                    ' conversion.
                    If ActionType = enActionType.ShellQuickConverter And IsPdfFile(strFilePath) Then
                        blnFileExtensionTypeFound = True
                    End If
                    If Not blnFileExtensionTypeFound Then
                        currentCFileInfo = New cFileInfo
                        currentCFileInfo.SourceFile = strFilePath
                        ' Unlike direct file arguments in Main, files found by scanning always go
                        ' through InitDirectoryFile, whatever the argument count.
                        Call InitDirectoryFile(strFilePath, currentCFileInfo, strTempOutputFolder)
                        If Not PDFParameters.dicFiles.ContainsKey(currentCFileInfo.SourceFile) Then
                            Call PDFParameters.dicFiles.Add(currentCFileInfo.SourceFile, currentCFileInfo)
                        End If
                    End If
                End If
            End If

        Next

        If objGlobalSettings.intIncludeSubFolders Then

            ' Starts as the parent's temp folder. Subfolders inherit it unchanged unless the
            ' branch below gives each one its own folder.
            Dim strPassedTempFolderPath As String = strTempOutputFolder

            For Each objSubDirectoryInfo In objParentFolder.GetDirectories

                If ActionType = enActionType.ShellAppender Or ActionType = enActionType.ShellMerger Then
                    If PDFParameters.PDFExportMode <> enPDFExportMode.Portfolio Then
                        ' For the appender or merger outside Portfolio mode, the temp output tree
                        ' mirrors the source tree. For example, temp folder C:\Tmp\A and subfolder
                        ' "Sub" give C:\Tmp\A\Sub, created if missing.
                        strPassedTempFolderPath = fncClearEndSlash(strTempOutputFolder) & "\" & objSubDirectoryInfo.Name
                        If Not My.Computer.FileSystem.DirectoryExists(strPassedTempFolderPath) Then
                            My.Computer.FileSystem.CreateDirectory(strPassedTempFolderPath)
                        End If
                    End If
                End If

                ' The recursion goes as deep as the folders are nested, passing each subfolder its
                ' own temp output path.
                Call ScanFolderForFiles(objSubDirectoryInfo, strPassedTempFolderPath)

            Next

        End If

        objSubDirectoryInfo = Nothing
    End Sub


End Module
