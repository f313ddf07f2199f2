' Starts the application as a single instance, registers component licenses, loads settings and
' runs the main form modally, then releases the instance mutex. It also holds shared helpers for
' the conversion pipeline. FileToPDF picks a converter by file type and writes to a normalized
' target path. RenameOutputTmpToPdf and ProcessPasswordAction then turn that output into a final
' PDF name. Thumbnail resolution comes from objGlobalSettings, so ReadSettings must run before
' those helpers are used.
Imports System.IO
Imports System.Reflection
Imports System.Threading


Public Module mMain

    Public fEditPdf As frmMain

    Private m_Mutex As Mutex
    Private Const UniqueMutexName As String = "PeldeNorPdfOrganizer-abc3f80d-a62e-4dab-b848-f1b6d3d8e65c"
    Public blnCancelProcessing As Boolean = False

    <STAThread()>
    Public Sub Main()
        'The Main function is an entry point for the application and is used to initialize the application and start the main form.

        Dim noPreviousInstance As Boolean
        ' Any error before the shutdown section jumps to L1 and is reported through
        ' subGlobalErrorHandler; on that path the cleanup below does not run.
        On Error GoTo L1

        Application.EnableVisualStyles()

        ' This must run before any window is created, so it comes before every form shown below.
        Application.SetCompatibleTextRenderingDefault(False)

        'Ensure only one instance of the application is running

        m_Mutex = New Mutex(True, UniqueMutexName, noPreviousInstance)

        ' The mutex is created already owned. noPreviousInstance comes back False when another
        ' process holds the same name, and that second process exits here without showing a form.
        If Not noPreviousInstance Then
            MsgBox("Another instance of this application is already running.", MsgBoxStyle.Information, "PeldeNor PDF Organizer")
            Exit Sub
        End If

        ' Component licenses are set before settings, the license check or any form, so later
        ' conversion calls find them already in place.
        SelectPdf.GlobalProperties.LicenseKey = "YOUR_SELECTPDF_LICENSE_KEY"

        GemBox.Pdf.ComponentInfo.SetLicense("YOUR_GEMBOX_LICENSE_KEY")
        GemBox.Email.ComponentInfo.SetLicense("YOUR_GEMBOX_LICENSE_KEY")

        GemBox.Document.ComponentInfo.SetLicense("YOUR_GEMBOX_LICENSE_KEY")

        GemBox.Spreadsheet.SpreadsheetInfo.SetLicense("YOUR_GEMBOX_LICENSE_KEY")
        GemBox.Presentation.ComponentInfo.SetLicense("YOUR_GEMBOX_LICENSE_KEY")

        ' Settings are read first because helpers such as GetThumbnailDpi read objGlobalSettings.
        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()
        'IMPORTANT Line
        subGetLicense(True)

        fEditPdf = New frmMain
        ' ShowDialog blocks until the user closes the main form, so everything after it is
        ' shutdown work.
        fEditPdf.ShowDialog()
        fEditPdf.Close()
        fEditPdf = Nothing

        subEnd()

        ' From here on, errors are ignored so shutdown still reaches the mutex release.
        On Error Resume Next

        ' ReleaseMutex has to be called on the thread that owns the mutex, which is this STA main
        ' thread.
        If Not m_Mutex Is Nothing Then
            m_Mutex.ReleaseMutex()
            m_Mutex.Dispose()
        End If
        Err.Clear()

        Exit Sub
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.Initialize")
    End Sub

    ''' <summary>
    ''' Refreshes the license state with subGetLicense(False) before the license dialog opens. Once
    ''' the dialog returns, it is closed with errors ignored.
    ''' </summary>
    Private Sub ShowLicenseForm()
        Dim objLForm As fLicense

        On Error GoTo L0

        subGetLicense(False)

        objLForm = New fLicense
        objLForm.ShowDialog()

        On Error Resume Next

        objLForm.Close()
        objLForm = Nothing

        Err.Clear()

        Exit Sub

L0:

        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.ShowLicenseForm")

    End Sub

    Public Sub ShowAboutForm()

        Dim frmL As frmAbout

        On Error GoTo L0

        frmL = New frmAbout
        frmL.ShowDialog()

        On Error Resume Next

        frmL.Close()
        frmL = Nothing

        Err.Clear()

        Exit Sub

L0:

        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.ShowAboutForm")

    End Sub

    ''' <summary>
    ''' Turns a converter output path into its final PDF name and returns the path that now holds
    ''' the file. For a path ending in ".pdf.tmp", the final name comes from
    ''' GetFilePathWithoutExtensionGeneric. For any other non-PDF path, ".pdf" is appended, so
    ''' "C:\out\report" becomes "C:\out\report.pdf". Paths ending in ".pdf", and paths whose file is
    ''' missing, are returned unchanged.
    ''' </summary>
    Public Function RenameOutputTmpToPdf(strTempPath As String) As String
        On Error GoTo L1

        Dim strOutputPath As String = strTempPath
        Dim strFinalPDFPath As String
        Dim strFinalPDFName As String
        Dim strFinalPDFNameWithPAth As String

        strFinalPDFPath = ""
        strFinalPDFName = ""
        strFinalPDFNameWithPAth = ""

        'output pdf renaming
        If My.Computer.FileSystem.FileExists(strTempPath) Then
            If (Right(LCase(strTempPath), 8) = ".pdf.tmp") Then
                strFinalPDFNameWithPAth = GetFilePathWithoutExtensionGeneric(strTempPath)
                strFinalPDFName = fncGetFileName(strFinalPDFNameWithPAth)

                If My.Computer.FileSystem.FileExists(strFinalPDFNameWithPAth) Then
                    ' Once set, Resume Next stays in force for the rest of the function, so later
                    ' rename errors are skipped instead of reaching L1.
                    On Error Resume Next
                    SafeFileDelete(strFinalPDFNameWithPAth)
                    Err.Clear()
                End If

                If My.Computer.FileSystem.FileExists(strTempPath) Then
                    ' SafeFileRename takes only the new file name, so the returned path is rebuilt
                    ' from the temp file's folder plus that name.
                    SafeFileRename(strTempPath, strFinalPDFName)
                    strFinalPDFPath = fncGetFolderPath(strTempPath)
                    strOutputPath = fncClearEndSlash(strFinalPDFPath) & "\" & strFinalPDFName
                End If
            ElseIf Right(LCase(strTempPath), 4) <> ".pdf" Then
                strFinalPDFName = fncGetFileName(strTempPath) & ".pdf"
                strFinalPDFNameWithPAth = strTempPath & ".pdf"

                If My.Computer.FileSystem.FileExists(strFinalPDFNameWithPAth) Then
                    On Error Resume Next
                    SafeFileDelete(strFinalPDFNameWithPAth)
                    Err.Clear()
                End If

                If My.Computer.FileSystem.FileExists(strTempPath) Then
                    SafeFileRename(strTempPath, strFinalPDFName)
                    strFinalPDFPath = fncGetFolderPath(strTempPath)
                    strOutputPath = fncClearEndSlash(strFinalPDFPath) & "\" & strFinalPDFName
                End If
            End If
        End If

        Return strOutputPath
L1:
        subGlobalErrorHandler(Err.Description & vbCrLf & "Outputfile=" & strTempPath & vbCrLf & "strFinalPDFName=" & strFinalPDFName, Err.Number, Erl, "FileToPDFMain.RenameOutputTmpToPdf")
    End Function

    ''' <summary>
    ''' Strips the ".PASSWORD" marker that FileToPDF appends to copied PDFs, then finalizes the name
    ''' through RenameOutputTmpToPdf. If the renamed path does not exist, the stripped path is
    ''' returned. If the input file is missing, the result is Nothing.
    ''' </summary>
    Public Function ProcessPasswordAction(strOutputPDFFile As String, Optional blnDeleteTempFile As Boolean = True, Optional ByRef SuccessPassword As String = "") As String
        On Error GoTo L0
        Dim strFinalPDFNameWithPAth As String = ""

        strOutputPDFFile = Replace(strOutputPDFFile, ".PASSWORD", "")

        If Not My.Computer.FileSystem.FileExists(strOutputPDFFile) Then Exit Function

        strFinalPDFNameWithPAth = RenameOutputTmpToPdf(strOutputPDFFile)

        If Not My.Computer.FileSystem.FileExists(strFinalPDFNameWithPAth) Then
            strFinalPDFNameWithPAth = strOutputPDFFile
        End If

        ProcessPasswordAction = strFinalPDFNameWithPAth

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.ProcessPasswordAction")

    End Function

    Public Sub DisplayMessageInfo(strMsg As String)
        On Error GoTo L0

        MsgBox(strMsg, MsgBoxStyle.Information)

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.DisplayMessageInfo")

    End Sub

    ''' <summary>
    ''' Returns True when an open password or a permissions password is both enabled in PDFSecurity
    ''' and non-empty; otherwise the default False stands. The GoTo skips the permissions check once
    ''' the open password has decided the result.
    ''' </summary>
    Public Function IsPasswordApplied() As Boolean
        On Error GoTo L1
        If PDFSecurity.blnOpenPassword Then
            If PDFSecurity.strOpenPassword <> "" Then
                IsPasswordApplied = True
                GoTo L0
            End If
        End If

        If PDFSecurity.blnPermissionsPassword Then
            If PDFSecurity.strPermissionsPassword <> "" Then
                IsPasswordApplied = True
            End If
        End If

L0:

        Exit Function

L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.IsPasswordApplied")

    End Function

    ''' <summary>
    ''' Normalizes the target name, picks a converter by the source file name, and returns the path
    ''' the converter reports. For example, a target of "C:\o\x.docx" becomes "C:\o\x.docx.pdf"
    ''' before truncation and the overwrite policy are applied.
    ''' </summary>
    Public Function FileToPDF(strSourceFile As String, PDFFile As String, Optional blnSingleMode As Boolean = True, Optional blnMergeWithMultipleFiles As Boolean = False, Optional ByRef strNotSupportedFiles As String = "") As String
        On Error GoTo L0

        Dim strTempPDFFile As String

        strTempPDFFile = ""

        Dim blnTmpFileExists As Boolean = False

        If Right(LCase(PDFFile), 8) = ".pdf.tmp" Then
            strTempPDFFile = GetFilePathWithoutExtension(PDFFile)
            blnTmpFileExists = True
        ElseIf LCase(GetExtensionNameWithoutDotFromFileName(PDFFile)) <> "pdf" Then
            strTempPDFFile = PDFFile & ".pdf"
        Else
            strTempPDFFile = PDFFile
        End If

        strTempPDFFile = GetTruncatedFullFilePath(strTempPDFFile)
        strTempPDFFile = GetFileNamePathAfterOverwritePolicy(strTempPDFFile)
        ' The ".tmp" suffix is added back only after truncation and the overwrite policy, so both
        ' of them act on the plain PDF name.
        If blnTmpFileExists Then
            strTempPDFFile = strTempPDFFile & ".tmp"
        End If

        Dim strFileName As String

        strFileName = fncGetFileName(strSourceFile)

        If My.Computer.FileSystem.FileExists(strSourceFile) Then
            If IsSupportedSourceFileFormat(strFileName) = True Then
                If IsWordUnfriendlyFileFormat(strFileName) = False Then
                    ' The GemBox checks come before the matching Office application checks, so a
                    ' file accepted by both is converted by GemBox. A supported type that matches
                    ' no branch falls through to Word.
                    If IsGemBoxDocumentDocs(strFileName) = True Then
                        strTempPDFFile = GemBoxDocumentToPdf(strSourceFile, strTempPDFFile, strFileName)
                    ElseIf IsWordDocs(strFileName) = True Then
                        strTempPDFFile = WordAppToPdf(strSourceFile, strTempPDFFile, False, 0.0F, 0.0F)
                    ElseIf IsGemBoxSpreadSheetDocs(strFileName) = True Then
                        strTempPDFFile = GemBoxSpreadSheetToPdf(strSourceFile, strTempPDFFile, strFileName)
                    ElseIf IsExcelDocs(strFileName) = True Then
                        strTempPDFFile = ExcelAppToPdf(strSourceFile, strTempPDFFile)
                    ElseIf IsGemBoxPresentationDocs(strFileName) = True Then
                        strTempPDFFile = GemBoxPresentationToPdf(strSourceFile, strTempPDFFile, strFileName)
                    ElseIf IsPowerPointDocs(strFileName) = True Then
                        strTempPDFFile = PowerPointAppToPdf(strSourceFile, strTempPDFFile)
                    ElseIf IsImageDocs(strFileName) = True Then
                        strTempPDFFile = ConvertImageToPDF(strFileName, strSourceFile, strTempPDFFile)
                    ElseIf IsMsgFile(strFileName) = True Then
                        strTempPDFFile = ConvertMsgFileToPdf(strSourceFile, strTempPDFFile)
                    ElseIf IsEmlFile(strFileName) = True Then
                        strTempPDFFile = ConvertEmlFileToPdf(strSourceFile, strTempPDFFile)
                    Else
                        'Other file formats are converted with the Word application
                        strTempPDFFile = WordAppToPdf(strSourceFile, strTempPDFFile, False, 0.0F, 0.0F)
                    End If

                Else
                    ' Among formats kept away from Word, only PDFs are handled here: the source is
                    ' copied unchanged and tagged ".PASSWORD" for ProcessPasswordAction. A failed
                    ' copy leaves just ".PASSWORD", which ProcessPasswordAction strips to an empty
                    ' path.
                    If LCase(GetExtensionNameWithoutDotFromFileName(strFileName)) = "pdf" Then
                        If Not SafeFileCopy(strSourceFile, strTempPDFFile) Then
                            strTempPDFFile = ""
                        End If
                        strTempPDFFile = strTempPDFFile & ".PASSWORD"
                    End If
                End If

            End If

        End If

        FileToPDF = strTempPDFFile

        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.AttachmentsToPDF")
    End Function

    ''' <summary>
    ''' Maps objGlobalSettings.intThumbnailChoice to a DPI: 0 gives 16, 1 gives 20 and 2 gives 24.
    ''' Any other value keeps the default of 16.
    ''' </summary>
    Public Function GetThumbnailDpi() As Integer
        GetThumbnailDpi = 16

        Select Case objGlobalSettings.intThumbnailChoice
            Case 0
                GetThumbnailDpi = 16
            Case 1
                GetThumbnailDpi = 20
            Case 2
                GetThumbnailDpi = 24
        End Select
    End Function
End Module
