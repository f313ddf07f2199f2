' Drives a late-bound Word instance to turn saved HTML or Word files into PDFs, and supplies the
' file helpers around that conversion. A single module-level Word object is created on demand by
' WordAppToPdf (through GetWordObject, then a class-ID fallback), reused across conversions and
' torn down by ShutdownWord. Each conversion opens the source, shrinks oversized inline pictures
' with ReformatInlineShapes, sizes the pages from a given width and height or from the user's
' paper settings, then exports to PDF, falling back to SaveAs and retrying with a shorter name on
' one error. The other routines delete temporary HTML files and their companion folders, unpack
' zip archives recursively, build attachment names and test file extensions.
Imports Microsoft.Office.Interop

Public Module mWordAutomation

    ''' <summary>
    ''' Shared Word instance for every conversion in the process. WordAppToPdf creates it when it is
    ''' Nothing and drops it when it no longer responds, ShutdownWord quits and clears it, and
    ''' ReformatInlineShapes toggles its ScreenUpdating, so it must already be set when that routine
    ''' runs.
    ''' </summary>
    Public objWordApplication As Object = Nothing

#Region "Constants"

    ''' <summary>
    ''' Suffixes appended to the output path; WordAppToPdf picks the .pdf.tmp one when
    ''' blnUseTempPDFExtension is True.
    ''' </summary>
    Public Const CONST_PDF_TMP_EXTENSION As String = ".pdf.tmp"
    Public Const CONST_PDF_EXTENSION As String = ".pdf"
    Public Const wdPaperLetter As Integer = 2
    Private Const wdPaperTabloid As Integer = 23
    Private Const wdPaperLedger As Integer = 19
    Private Const wdPaperLegal As Integer = 4
    Private Const wdPaperExecutive As Integer = 5
    Private Const wdPaperA3 As Integer = 6
    Private Const wdPaperA4 As Integer = 7
    Private Const wdPaper11x17 As Integer = 1
    Private Const wdOrientPortrait As Integer = 0
    Private Const wdOrientLandscape As Integer = 1
    Public Const PDF_XPS_ADDON_SETUP_URL As String = "http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en"
    ''' <summary>
    ''' Upper bounds in points for the custom page size WordAppToPdf sets; content wider or taller
    ''' than these gets half margins or is clamped to these values.
    ''' </summary>
    Public Const CONST_POINTS_MAX_WIDTH As Single = 1580
    Public Const CONST_POINTS_MAX_HEIGHT As Single = 1008
    ''' <summary>
    ''' Margins in points, where 72 points make one inch: the full margin for pages within the
    ''' bounds, the half margin when the content exceeds them.
    ''' </summary>
    Private Const CONST_POINTS_MARGIN As Single = 72
    Private Const CONST_POINTS_MARGIN_HALF As Single = 36
    ''' <summary>
    ''' Smallest custom page size in points; computed sizes below this are raised to it.
    ''' </summary>
    Private Const CONST_POINTS_MIN_WIDTH As Single = 300
    Private Const CONST_POINTS_MIN_HEIGHT As Single = 300
    ''' <summary>
    ''' Custom paper-size code assigned to PageSetup.PaperSize before an explicit PageWidth and
    ''' PageHeight are set.
    ''' </summary>
    Private Const CONST_PAPER_CUSTOM As Integer = 41
    Private Const CONST_PAPER_LEGAL As Integer = 4

#End Region

    ''' <summary>
    ''' Word save-format codes passed to ExportAsFixedFormat and SaveAs; this module uses only
    ''' wdFormatPDF.
    ''' </summary>
    Public Enum typExportToFile
        wdFormatDocument = 0
        wdFormatFilteredHTML = 10
        wdFormatPDF = 17
        wdFormatMHT = 9
        wdFormatXPS = 18
        wdFormatRTF = 6
        wdFormatDocumentDefault = 16
        wdFormatOpenDocumentText = 23
    End Enum

    Public Enum typHTMLBodyCopy
        copyBOF = 0
        copyEOF = 1
        copyPlaceHolder = 2
    End Enum

    ''' <summary>
    ''' Quits the shared instance without saving open documents and clears the reference, so the
    ''' next WordAppToPdf call starts a fresh Word. Errors are suppressed, so it can be called after
    ''' Word has already gone.
    ''' </summary>
    Public Sub ShutdownWord()

        On Error Resume Next

        If objWordApplication IsNot Nothing Then

            objWordApplication.Quit(Word.WdSaveOptions.wdDoNotSaveChanges)
            ReleaseCOM(objWordApplication, True)
            objWordApplication = Nothing

        End If

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Tries version-specific ProgIDs from 17 down to 12, then the version-independent one, and
    ''' stops at the first that creates an object. Under On Error Resume Next a failed CreateObject
    ''' leaves objWord Nothing, which is what each nested test checks; if every attempt fails,
    ''' Nothing is returned.
    ''' </summary>
    Public Function GetWordObject() As Object

        On Error Resume Next
        Dim objWord As Object

        objWord = CreateObject("Word.Application.17")

        Err.Clear()

        If objWord Is Nothing Then
            On Error Resume Next
            objWord = CreateObject("Word.Application.16")

            Err.Clear()

            If objWord Is Nothing Then
                On Error Resume Next
                objWord = CreateObject("Word.Application.15")

                Err.Clear()

                If objWord Is Nothing Then
                    On Error Resume Next
                    objWord = CreateObject("Word.Application.14")

                    Err.Clear()

                    If objWord Is Nothing Then
                        On Error Resume Next
                        objWord = CreateObject("Word.Application.12")

                        Err.Clear()

                        If objWord Is Nothing Then
                            On Error Resume Next
                            objWord = CreateObject("Word.Application")
                            Err.Clear()
                        End If
                    End If
                End If
            End If
        End If

        Return objWord

        Err.Clear()

    End Function

    ''' <summary>
    ''' Converts the file at strHTMLTempPath to PDF beside strOutputFile and returns the path
    ''' actually used. It returns Nothing when Word cannot be started or the source file is missing,
    ''' and "" when Word cannot open the source. Otherwise it returns the name after truncation and
    ''' the overwrite policy, and that file may still be absent if every save attempt failed. A
    ''' nonzero width and height select a custom page size; if either is 0, the user's paper
    ''' settings apply instead.
    ''' </summary>
    Public Function WordAppToPdf(ByVal strHTMLTempPath As String, ByVal strOutputFile As String, Optional ByVal blnUseTempPDFExtension As Boolean = False,
                                 Optional ByVal IntPageWidth As Single = 0, Optional ByVal intPageHeight As Single = 0) As String

        On Error GoTo L12

        Dim objWordApplicationDocument As Object = Nothing
        Dim objActiveDocument As Object = Nothing
        Dim objSections As Object = Nothing
        Dim objPageSetup As Object = Nothing
        Dim intMsgBoxResult As MsgBoxResult
        Dim strFileToSaveAs As String = "", strVersionString As String
        Dim strPDFHwndTitle As String = ""
        Dim intWordVersion As Integer, intOriginalPageHeight As Single
        Dim intExportItem As Integer = 7

        'Set the page orientation and page size
        Dim intFindSelectedPageSize As Integer = selectedPaperSize
        ' Paper size and orientation are read once from the module-level settings before the
        ' document is opened; they are applied only when no explicit width and height are given.
        Dim intFindSelectedOrientation As Integer = selectedPaperOrientation

        ' Setting Visible is a cheap probe of the cached instance. If Word was closed outside this
        ' process the call raises, and the stale reference is dropped so that a new instance is
        ' created below.
        If objWordApplication IsNot Nothing Then
            On Error Resume Next

            objWordApplication.Visible = False

            If Err.Number <> 0 Then

                objWordApplication = Nothing
                Err.Clear()

            End If

        End If

        On Error Resume Next

        'If the Word application is not available, launch it
        If objWordApplication Is Nothing Then
            objWordApplication = GetWordObject()
        End If

        ' Last resort when no ProgID worked: Word is created from its class ID. If this also
        ' fails, the function returns Nothing without converting anything.
        If objWordApplication Is Nothing Then
            On Error Resume Next
            objWordApplication = CType(Activator.CreateInstance(Runtime.InteropServices.Marshal.GetTypeFromCLSID(New Guid("000209FF-0000-0000-C000-000000000046"))), Word.Application)

            If objWordApplication Is Nothing Then

                ' The warning appears only when the error text contains both "CLSID" and "Win32"
                ' and a file named C:\Program exists; in every other case the function returns
                ' silently.
                If InStr(Err.Description, "CLSID") > 0 And InStr(Err.Description, "Win32") > 0 Then

                    'This means that a file with a similar name as the class name we are looking for is present in the C drive root. Rename it so it does not interfere

                    If My.Computer.FileSystem.FileExists("C:\Program") Then

                        MsgBox("The C:\PROGRAM file is conflicting with the working of this PDF plug-in." & vbCrLf & vbCrLf &
                                   "Please rename or delete the C:\PROGRAM file and try again.", MsgBoxStyle.Information)

                    End If

                End If

                Err.Clear()

                Exit Function

            End If

        End If

        ' From here on, runtime errors jump to L12, which logs them and resumes at L7, so the path
        ' built so far is still returned.
        On Error GoTo L12

        If blnUseTempPDFExtension = True Then
            strPDFHwndTitle = CONST_PDF_TMP_EXTENSION
        Else
            strPDFHwndTitle = CONST_PDF_EXTENSION
        End If

        ' The major version is the text before the first dot, so "16.0" gives 16. It is read only
        ' after a failed save, to choose which message to show.
        strVersionString = CStr(objWordApplication.Version)

        intWordVersion = CInt(Mid(strVersionString, 1, InStr(strVersionString, ".") - 1))

        Dim intPageHeightPoints As Single, blnProceedWithImportingMHTContent As Boolean = False

        Dim intPageWidthPoints As Single, strFileExtensionLCase As String = ""

        strFileExtensionLCase = LCase(GetExtensionNameWithoutDotFromFileName(strHTMLTempPath))

        ' .doc and .docx sources keep their own page layout; only other sources, such as HTML, get
        ' the page sizing below.
        Select Case strFileExtensionLCase
            Case "doc", "docx"
                blnProceedWithImportingMHTContent = True
            Case Else

        End Select

        If My.Computer.FileSystem.FileExists(strHTMLTempPath) Then

            ' The document is opened under Resume Next, so a file Word cannot open leaves
            ' objActiveDocument Nothing and leads to the debug message instead of the error
            ' handler. The False argument turns off conversion confirmation.
            On Error Resume Next
            objWordApplicationDocument = objWordApplication.Documents

            If objWordApplicationDocument IsNot Nothing Then
                objActiveDocument = objWordApplicationDocument.Open(strHTMLTempPath, False)
            End If

            Err.Clear()

            If objActiveDocument IsNot Nothing Then

                ' Pictures are shrunk against the page setup the document had on opening, before
                ' any resizing below changes it.
                ReformatInlineShapes(objActiveDocument)

                Dim intEndLength As Integer

                If blnProceedWithImportingMHTContent = False Then

                    objSections = objActiveDocument.Sections

                    ' Each dimension is scaled by 0.75 and gets 144 points added for two 72-point
                    ' margins. For example, 800 by 400 gives 744 by 444, both within the bounds,
                    ' so the full margins stay. A width of 100 gives 219, which is raised to the
                    ' 300 minimum.
                    If IntPageWidth <> 0 And intPageHeight <> 0 Then

                        For Each objSection As Object In objSections

                            intPageWidthPoints = IntPageWidth * 0.75 + 72 + 72
                            intPageHeightPoints = intPageHeight * 0.75 + 72 + 72

                            If intPageHeightPoints < CONST_POINTS_MIN_HEIGHT Then

                                intPageHeightPoints = CONST_POINTS_MIN_HEIGHT

                            End If

                            If intPageWidthPoints < CONST_POINTS_MIN_WIDTH Then

                                intPageWidthPoints = CONST_POINTS_MIN_WIDTH

                            End If

                            objPageSetup = objSection.PageSetup

                            objPageSetup.PaperSize = CONST_PAPER_CUSTOM

                            ' Width with room for only one 72-point margin, used when the
                            ' full-margin width is too wide. For example, 2000 gives a full width
                            ' of 1644, which is over 1580, so this 1572 is used with 36-point
                            ' margins. 2200 gives 1722 here as well, so the page is clamped to
                            ' 1580.
                            Dim intTotalPageWidthPointsWithMargins As Single = (IntPageWidth * 0.75) + 72

                            If intPageWidthPoints <= CONST_POINTS_MAX_WIDTH Then

                                objPageSetup.LeftMargin = CONST_POINTS_MARGIN
                                objPageSetup.RightMargin = CONST_POINTS_MARGIN
                                objPageSetup.PageWidth = intPageWidthPoints

                            Else

                                If intTotalPageWidthPointsWithMargins <= CONST_POINTS_MAX_WIDTH Then

                                    objPageSetup.LeftMargin = CONST_POINTS_MARGIN_HALF
                                    objPageSetup.RightMargin = CONST_POINTS_MARGIN_HALF
                                    objPageSetup.PageWidth = intTotalPageWidthPointsWithMargins

                                Else

                                    objPageSetup.LeftMargin = CONST_POINTS_MARGIN_HALF
                                    objPageSetup.RightMargin = CONST_POINTS_MARGIN_HALF
                                    objPageSetup.PageWidth = CONST_POINTS_MAX_WIDTH

                                End If


                            End If

                            ' Heights up to the maximum keep 72-point top and bottom margins;
                            ' taller pages switch to the half margins.
                            If intPageHeightPoints <= CONST_POINTS_MAX_HEIGHT Then

                                objPageSetup.TopMargin = CONST_POINTS_MARGIN
                                objPageSetup.BottomMargin = CONST_POINTS_MARGIN
                                objPageSetup.PageHeight = intPageHeightPoints

                            Else

                                If intOriginalPageHeight <= CONST_POINTS_MAX_WIDTH Then

                                    objPageSetup.TopMargin = CONST_POINTS_MARGIN_HALF
                                    objPageSetup.BottomMargin = CONST_POINTS_MARGIN_HALF
                                    objPageSetup.PageHeight = intOriginalPageHeight

                                Else

                                    objPageSetup.TopMargin = CONST_POINTS_MARGIN_HALF
                                    objPageSetup.BottomMargin = CONST_POINTS_MARGIN_HALF
                                    objPageSetup.PageHeight = CONST_POINTS_MAX_HEIGHT

                                End If


                            End If

                            ' Each page setup and section is released inside the loop, so COM
                            ' references do not pile up on documents with many sections.
                            ReleaseCOM(objPageSetup, True)
                            objPageSetup = Nothing
                            ReleaseCOM(objSection, True)
                            objSection = Nothing

                        Next

                    Else

                        ' Without explicit dimensions, the user's paper size and orientation
                        ' replace each section's setup, unless the overwrite setting is
                        ' DoNotOverwrite.
                        If selectedOverwritePageSetup <> enmOverwritePageSetup.DoNotOverwrite Then

                            Dim objCurrentSection As Object = Nothing

                            For Each objCurrentSection In objSections

                                objPageSetup = objCurrentSection.PageSetup
                                objPageSetup.PaperSize = intFindSelectedPageSize
                                objPageSetup.Orientation = intFindSelectedOrientation
                                ReleaseCOM(objPageSetup, True)
                                objPageSetup = Nothing
                                ReleaseCOM(objCurrentSection, True)
                                objCurrentSection = Nothing

                            Next

                        End If
                    End If

                    ReleaseCOM(objSections, True)
                    objSections = Nothing

                End If

                ' The loop normally runs once. It repeats only after error 9105, with a shortened
                ' output name; every other outcome leaves through Exit Do.
                Do While True

                    intEndLength = 0

                    intEndLength = Len(strPDFHwndTitle)

                    ' Case-insensitive suffix test: "C:\out\Report" becomes "C:\out\Report.pdf",
                    ' while "C:\out\Report.PDF" is kept as it is. With the temporary option the
                    ' suffix is ".pdf.tmp".
                    If Right(LCase(strOutputFile), intEndLength) <> strPDFHwndTitle Then

                        strFileToSaveAs = strOutputFile & strPDFHwndTitle

                    Else

                        strFileToSaveAs = strOutputFile

                    End If

                    'Get the full file path after applying overwrite policy
                    strFileToSaveAs = GetTruncatedFullFilePath(strFileToSaveAs)
                    ' The overwrite policy may change the name, so callers must use the returned
                    ' path rather than strOutputFile.
                    strFileToSaveAs = GetFileNamePathAfterOverwritePolicy(strFileToSaveAs)
                    ' Alerts are turned off and the document is marked as saved so that Word
                    ' raises no dialogs while it exports.
                    objWordApplication.DisplayAlerts = 0

                    objActiveDocument.Saved = True

                    On Error Resume Next

                    ' Positional arguments of Word's ExportAsFixedFormat. The last one asks for
                    ' PDF/A (ISO 19005-1) output when a nonzero conformance level is configured.
                    objActiveDocument.ExportAsFixedFormat(strFileToSaveAs, typExportToFile.wdFormatPDF, False, 0, 0,
                                                 , , intExportItem, True, True, 2, True, False,
                                                 objGlobalSettings.intPdfConformanceLevel <> 0)

                    ' If the export raised an error, a SaveAs in PDF format is tried instead. Err
                    ' is cleared first, so the later checks see only the SaveAs result.
                    If Err.Number <> 0 Then

                        If blnDebugMode Then

                            MsgBox("In fncConvertRTF2WordDocuments: ExportAsFixedFormat failed" & vbCrLf & Erl() & vbCrLf & Err.Description & vbCrLf & vbCrLf & strFileToSaveAs)

                        End If

                        Err.Clear()

                        On Error Resume Next

                        objActiveDocument.SaveAs(strFileToSaveAs, typExportToFile.wdFormatPDF)

                        If Err.Number <> 0 Then

                            If blnDebugMode Then

                                MsgBox("In fncConvertRTF2WordDocuments: objWordApplicationDocument.SaveAs failed" & vbCrLf & strFileToSaveAs & vbCrLf & Erl() & vbCrLf & Err.Description)

                            End If

                        End If

                    End If

                    ' Success is judged by whether the file exists, not by Err. The Err.Number
                    ' tests below see whatever error the last failing save call left behind.
                    If My.Computer.FileSystem.FileExists(strFileToSaveAs) = False Then

                        If blnDebugMode Then

                            MsgBox("In fncConvertRTF2WordDocuments: strSavedFilePath not saved" & vbCrLf & Erl() & vbCrLf)

                        End If

                        ' Error 4198 with Word 12 offers to open the add-in download page; other
                        ' versions get a plain message. In both cases the conversion stops.
                        If Err.Number = 4198 Then

                            If intWordVersion = 12 Then

                                intMsgBoxResult = MsgBox("To save to PDF/XPS format, you need to download and install the " & vbCrLf & "'Microsoft Save as PDF or XPS for 2007 Microsoft Office add-in' to your system!" & vbCrLf & vbCrLf & "Do you want to download it now from Microsoft website?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Gmail to PDF Converter")

                                If intMsgBoxResult = MsgBoxResult.Yes Then

                                    ExecuteShell(PDF_XPS_ADDON_SETUP_URL)

                                End If

                            Else

                                MsgBox("You need to have Microsoft Word 2007/2010 installed to support PDF/XPS format!", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "Gmail to PDF Converter")

                            End If

                            Exit Do

                        ElseIf Err.Number = 9105 Then

                            ' For error 9105 the output name is cut to its first 8 characters in
                            ' the same folder, and the loop tries again; an empty name ends the
                            ' loop instead. For example, "C:\out\QuarterlyReport" becomes
                            ' "C:\out\Quarterl", and the next pass appends ".pdf".
                            Err.Clear()

                            Dim strConvertedFilePathFolder As String, strConvertedFileName As String

                            strConvertedFilePathFolder = fncGetFolderPath(strOutputFile)
                            strConvertedFileName = fncGetFileName(strOutputFile)

                            If Len(strConvertedFileName) > 8 Then
                                strConvertedFileName = Left(strConvertedFileName, 8)
                            End If

                            If strConvertedFileName <> "" Then

                                strOutputFile = fncClearEndSlash(strConvertedFilePathFolder) & "\" & strConvertedFileName

                            Else

                                Exit Do

                            End If

                        Else

                            If Err.Number = 4198 Then

                                Err.Clear()
                                If My.Computer.FileSystem.FileExists(strFileToSaveAs) = False Then

                                    strFileToSaveAs = ""

                                End If

                            Else

                                ' Any other error with no file written goes to the error handler.
                                ' If a file exists despite the error, the error is discarded.
                                If Err.Number <> 0 Then

                                    If My.Computer.FileSystem.FileExists(strFileToSaveAs) = False Then

                                        GoTo L12

                                    Else

                                        Err.Clear()

                                    End If

                                End If

                            End If

                            Exit Do

                        End If

                    Else

                        Exit Do

                    End If

                Loop

                Err.Clear()

                'UPGRADE IN 1.2.1 AT 3.19.2010 - PREVENT THE CREATION OF SAVE AS PROMPT
                'WHEN CONVERTING BIG DOCUMENTS FROM WORD TO PDF

L6:             Err.Clear()

                ' Closing runs under Resume Next, so a failure here does not skip releasing the
                ' COM objects.
                On Error Resume Next
                ' The document is marked as saved just before closing, so Word treats it as
                ' unchanged. The page-size and picture changes therefore do not go back into the
                ' source file.
                objActiveDocument.Saved = True
                objActiveDocument.Close(Word.WdSaveOptions.wdSaveChanges)

                ReleaseCOM(objActiveDocument, True)
                ReleaseCOM(objWordApplicationDocument, True)

            Else

                If blnDebugMode Then

                    MsgBox("In fncConvertRTF2WordDocuments: objWordApplicationDocument is nothing" & vbCrLf & Erl())

                End If

            End If

' L7 is the common exit, reached on the normal path and from L12 through Resume L7. It clears the
' local references and returns strFileToSaveAs.
L7:         On Error Resume Next

            objSections = Nothing
            objActiveDocument = Nothing
            objWordApplicationDocument = Nothing

            Return strFileToSaveAs

            Exit Function

        Else

            If blnDebugMode Then

                MsgBox("In fncConvertRTF2WordDocuments: strHTMLTempPath does not exists" & vbCrLf & Erl())

            End If

        End If

        Exit Function

' Logs the error through subGlobalErrorHandler, then resumes at L7, so the references are cleared
' and a path is still returned.
L12:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.WordAppToPdf")

        Err.Clear()

        Resume L7

    End Function

    ''' <summary>
    ''' Shrinks inline pictures that do not fit a section's printable area. For each section it
    ''' reads the margins, gutter and page size, subtracts them to get the usable width and height,
    ''' and resizes each larger picture to the usable width with its aspect ratio locked. It caps
    ''' the height only if that is still too tall, then centres the picture's paragraph. Screen
    ''' updating is off while the routine runs.
    ''' </summary>
    Private Sub ReformatInlineShapes(ByRef ActiveDocument As Object)

        On Error GoTo L0

        objWordApplication.ScreenUpdating = False

        Dim sngOriginalLeftMargin As Single, sngOriginalRightMargin As Single, sngOriginalGutterSize As Single,
            sngOriginalTopMargin As Single, sngOriginalBottomMargin As Single, sngOriginalPageWidth As Single,
            sngOriginalPageHeight As Single, sngAvailableWidth As Single, sngAvailableHeight As Single
        Dim objCurrentSection As Object, objCurrentInlineShape As Object
        Dim objSection As Object = Nothing, objSectionPageSetup As Object = Nothing
        Dim objRange As Object = Nothing, objInlineShapes As Object = Nothing

        ' Resume Next from here means one picture that refuses resizing does not stop the others;
        ' the L0 handler covers only the ScreenUpdating line above.
        On Error Resume Next

        With ActiveDocument

            objSection = .Sections

            For Each objCurrentSection In objSection

                objSectionPageSetup = objCurrentSection.PageSetup

                With objSectionPageSetup

                    sngOriginalLeftMargin = .LeftMargin
                    sngOriginalRightMargin = .RightMargin
                    sngOriginalGutterSize = .Gutter
                    sngOriginalTopMargin = .TopMargin
                    sngOriginalBottomMargin = .BottomMargin
                    sngOriginalPageWidth = .PageWidth
                    sngOriginalPageHeight = .PageHeight

                End With

                ' For example, a 612-point-wide page with 72-point margins and no gutter leaves
                ' 468 points, and a 792-point height leaves 648.
                sngAvailableWidth = sngOriginalPageWidth - sngOriginalLeftMargin - sngOriginalRightMargin - sngOriginalGutterSize

                sngAvailableHeight = sngOriginalPageHeight - sngOriginalTopMargin - sngOriginalBottomMargin

                objRange = objCurrentSection.Range
                objInlineShapes = objRange.InlineShapes

                For Each objCurrentInlineShape In objInlineShapes

                    With objCurrentInlineShape

                        ' With the ratio locked, setting Width rescales Height too. An 800 by 600
                        ' picture set to 468 wide becomes 351 high, which is under 648, so the
                        ' height cap is not needed.
                        .LockAspectRatio = True

                        If (.width > sngAvailableWidth) Or _
                            (.Height > sngAvailableHeight) Then

                            .Width = sngAvailableWidth

                            If .Height > sngAvailableHeight Then
                                .Height = sngAvailableHeight
                            End If

                            ' Resized pictures are centred with both indents cleared, so they use
                            ' the full available width.
                            With .Range.ParagraphFormat
                                .Alignment = 1 'This is meant for wdAlignCenter
                                .RightIndent = 0
                                .LeftIndent = 0
                            End With

                        End If

                    End With

                    ReleaseCOM(objCurrentInlineShape, True)
                    objCurrentInlineShape = Nothing

                Next

                ReleaseCOM(objInlineShapes, True)
                objInlineShapes = Nothing
                ReleaseCOM(objRange, True)
                objRange = Nothing
                ReleaseCOM(objSectionPageSetup, True)
                objSectionPageSetup = Nothing
                ReleaseCOM(objCurrentSection, True)
                objCurrentSection = Nothing

            Next

            ReleaseCOM(objSection, True)
            objSection = Nothing

        End With

        Err.Clear()
        ' Turns screen updating back on after it was switched off at the start.
        objWordApplication.ScreenUpdating = True

        Err.Clear()

        Exit Sub

L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.ReformatInlineShapes")

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Builds a file-name base from the item's Subject, made valid for Windows by
    ''' GetValidWindowsFileName. An empty subject, or one that becomes empty, falls back to
    ''' "Attachment" plus a number from mFunctions.GetRandom(100, 999), such as "Attachment427".
    ''' ouiItem is late-bound, so any object with a Subject works. On error the handler logs it and
    ''' the function returns Nothing.
    ''' </summary>
    Public Function GetAttachmentForwardName(ouiItem As Object) As String

        On Error GoTo L0

        Dim strName As String

        strName = ouiItem.Subject

        If strName <> "" Then
            strName = GetValidWindowsFileName(strName)
        End If

        If strName = "" Then
            strName = "Attachment" & mFunctions.GetRandom(100, 999)
        End If

        Return strName

        Exit Function

L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.GetAttachmentForwardName")

    End Function

    ''' <summary>
    ''' Removes the extension only when GetExtensionNameFromFileName returns ".pdf" in any letter
    ''' case, which relies on that helper including the leading dot. For example, "C:\out\Mail.PDF"
    ''' gives "C:\out\Mail", found from the last dot's position minus one. Paths with any other
    ''' extension come back unchanged.
    ''' </summary>
    Public Function GetFilePathWithoutExtension(ByVal strFilePath As String) As String

        On Error GoTo L0

        Dim strExtension As String
        Dim lngPos As Int32
        Dim strFilePathWithoutExtension As String
        Dim blnShouldHaveExtension As Boolean

        strFilePathWithoutExtension = strFilePath

        'GET FILE EXTENSION
        strExtension = GetExtensionNameFromFileName(strFilePath)

        If strExtension <> "" Then

            blnShouldHaveExtension = False

            Select Case LCase(strExtension)

                Case CONST_PDF_EXTENSION

                    blnShouldHaveExtension = True

                Case Else

            End Select

            If blnShouldHaveExtension = True Then

                'LOCATES THE LAST PERIOD IN THE CURRENT FILE NAME
                lngPos = InStrRev(strFilePath, ".")

                ' InStrRev returns 0 when there is no dot, which skips the cut.
                If lngPos Then

                    lngPos -= 1

                    strFilePathWithoutExtension = Left$(strFilePath, lngPos)

                End If

            End If

        End If

        Return strFilePathWithoutExtension

        Exit Function

L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileModule.GetFilePathWithoutExtension")

    End Function

    ''' <summary>
    ''' Returns the parent folder with its trailing backslash. For example, "C:\a\b\" becomes
    ''' "C:\a\b" once fncClearEndSlash drops the final slash; the last backslash is then at position
    ''' 5, so Left gives "C:\a\". A path with no backslash gives "".
    ''' </summary>
    Public Function GetParentFolderFromChildFolderPath(ByVal strFolderPath As String) As String

        Dim strParentFolderPath As String
        Dim intLength As Integer

        strParentFolderPath = mFileHandling.fncClearEndSlash(strFolderPath)

        intLength = InStrRev(strParentFolderPath, "\")

        strParentFolderPath = Left(strFolderPath, intLength)

        Return strParentFolderPath

    End Function

    ''' <summary>
    ''' Permanently deletes the entire folder that contains strFile, with everything in it. Callers
    ''' must therefore pass a file whose folder holds nothing they want to keep.
    ''' </summary>
    Public Sub subDeleteTempParentFolder(ByVal strFile As String)

        On Error GoTo L0

        Dim strParentFolderPath As String

        strParentFolderPath = fncGetFolderPath(strFile)

        If My.Computer.FileSystem.DirectoryExists(strParentFolderPath) Then

            My.Computer.FileSystem.DeleteDirectory(strParentFolderPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)

        End If

        Exit Sub

L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.subDeleteTempParentFolder")

    End Sub

    ''' <summary>
    ''' Deletes a saved HTML file and the companion folders that may sit beside it. For
    ''' "C:\tmp\mail.htm" it tries mail.htm_files, mail.htm, mail_files, mail and mail_Attachments
    ''' inside C:\tmp. Each deletion runs under Resume Next, so a missing item does not stop the
    ''' rest.
    ''' </summary>
    Public Sub subDeleteTempFilesFolder(ByVal strHTMLRawPath As String)

        'HERE WE ARE DELETING THE TMP HTML FILE AND FOLDER
        Dim strFilesFolderPath As String, strHTMLFileName As String = ""

        On Error Resume Next

        Dim objHTMLFile As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(strHTMLRawPath)

        If objHTMLFile IsNot Nothing Then
            strHTMLFileName = objHTMLFile.Name
        End If

        Dim strFilesFolderName As String

        strFilesFolderName = strHTMLFileName & "_files"

        ' The folder prefix is everything up to the last backslash; fncClearEndSlash followed by
        ' "\" leaves exactly one separator.
        strFilesFolderPath = fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & strFilesFolderName

        'HERE WE DELETE THE FILES FOLDER WITH FILE NAME INCLUDING EXTENSION

        Dim strSecondaryFilesFolderPath As String

        strSecondaryFilesFolderPath = fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & strHTMLFileName

        On Error Resume Next

        My.Computer.FileSystem.DeleteFile(strHTMLRawPath)

        Err.Clear()

        On Error Resume Next

        My.Computer.FileSystem.DeleteDirectory(strFilesFolderPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)

        Err.Clear()

        On Error Resume Next
        My.Computer.FileSystem.DeleteDirectory(strSecondaryFilesFolderPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)

        Err.Clear()

        'HERE WE DELETE THE FILES FOLDER WITHOUT THE FILE NAME EXTENSION
        Dim strAttachmentsFolderName As String

        strFilesFolderName = GetFileNameWithoutExtension(strHTMLFileName) & "_files"

        strFilesFolderPath = fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & strFilesFolderName

        'HERE WE ARE DELETING THE TEMPORARY FILES FOLDER
        strSecondaryFilesFolderPath = fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & GetFileNameWithoutExtension(strHTMLFileName)

        On Error Resume Next
        My.Computer.FileSystem.DeleteDirectory(strFilesFolderPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
        Err.Clear()

        On Error Resume Next
        My.Computer.FileSystem.DeleteDirectory(strSecondaryFilesFolderPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
        Err.Clear()

        'HERE WE ARE DELETING THE ATTACHMENTS FOLDER
        strAttachmentsFolderName = GetFileNameWithoutExtension(strHTMLFileName) & "_Attachments"

        strFilesFolderPath = fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & strAttachmentsFolderName

        On Error Resume Next
        My.Computer.FileSystem.DeleteDirectory(strFilesFolderPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' For each field whose Type is 67 and each floating shape, saves the picture into the document
    ''' and breaks its link, so the output no longer depends on the external image file. The undo
    ''' history is cleared after each break. Errors are suppressed throughout.
    ''' </summary>
    Private Sub EmbedImages(ByRef ActiveDocument As Object)

        On Error Resume Next

        Dim objFieldShape As Object, objField As Object
        For Each objField In ActiveDocument.fields

            If objField.Type = 67 Then

                objField.LinkFormat.SavePictureWithDocument = True
                objField.LinkFormat.BreakLink()
                ActiveDocument.UndoClear()

            End If

        Next

        For Each objFieldShape In ActiveDocument.Shapes

            If objFieldShape.LinkFormat IsNot Nothing Then

                objFieldShape.LinkFormat.SavePictureWithDocument = True
                objFieldShape.LinkFormat.BreakLink()
                ActiveDocument.UndoClear()

            End If

        Next

        Err.Clear()
        objField = Nothing
        objFieldShape = Nothing

        Exit Sub

L0:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.EmbedImages")

    End Sub

    ''' <summary>
    ''' Unpacks strZipFile into strOutputFolder, naming each file "&lt;zip base name&gt;.zip ---
    ''' &lt;entry name&gt;" and overwriting existing files. For msg, eml and zip entries, the base
    ''' name is first shortened by GetFileName25characters and the extension is added back in lower
    ''' case. Each extracted zip is unpacked the same way into the same folder, so "Inbox.zip"
    ''' holding "inner.zip" yields files such as "Inbox.zip --- inner.zip --- x.eml". Each archive
    ''' is deleted after its entries are out. Any error jumps to L1, which discards it and leaves
    ''' that archive undeleted.
    ''' </summary>
    Public Sub ExtractZipFile2(strZipFile As String, ByVal strOutputFolder As String)

        On Error GoTo L1

        Dim strExtractedFileOuputPath As String = ""
        Dim strExtractedFileName As String = ""
        Dim strZipFileNameWithoutExtension As String = ""
        Dim strMsgFileExtension As String = ""
        Dim strMsgFileName As String = ""

        strZipFileNameWithoutExtension = GetFileNameWithoutExtension(strZipFile)

        If strZipFileNameWithoutExtension <> "" Then

            strZipFileNameWithoutExtension &= ".zip"

            Using archive As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(strZipFile)

                For Each entry In archive.Entries

                    strMsgFileExtension = LCase(mFileHandling.GetExtensionNameWithoutDotFromFileName(entry.Name))

                    Select Case LCase(strMsgFileExtension)

                        Case "msg", "eml", "zip"

                            strMsgFileName = mFileHandling.GetFileName25characters(mFileHandling.GetFileNameWithoutExtension(entry.Name)) & "." & strMsgFileExtension

                        Case Else

                            strMsgFileName = entry.Name

                    End Select

                    strExtractedFileName = strZipFileNameWithoutExtension & " --- " & strMsgFileName

                    If strExtractedFileName <> "" Then

                        strExtractedFileOuputPath = IO.Path.Combine(strOutputFolder, strExtractedFileName)

                        entry.ExtractToFile(strExtractedFileOuputPath, True)

                        If My.Computer.FileSystem.FileExists(strExtractedFileOuputPath) And IsZipFile(strExtractedFileOuputPath) Then

                            ExtractZipFile2(strExtractedFileOuputPath, strOutputFolder)

                        End If

                    End If

                Next

            End Using

            ' The archive is deleted only after the Using block has closed it, because the open
            ' read handle would otherwise block the delete.
            My.Computer.FileSystem.DeleteFile(strZipFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)

        End If

        Exit Sub

L1:     Err.Clear()

    End Sub

    ''' <summary>
    ''' True only when the extension, compared case-insensitively, is msg; for example, "Mail.MSG"
    ''' gives True.
    ''' </summary>
    Public Function IsMsgFile(strFile As String) As Boolean

        Dim strFileExt As String = GetExtensionNameWithoutDotFromFileName(strFile)

        Select Case LCase(strFileExt)

            Case "msg"

                Return True

            Case Else

                Return False

        End Select

    End Function

    ''' <summary>
    ''' True only for a zip extension in any case; ExtractZipFile2 uses this to decide whether to
    ''' recurse into an extracted file.
    ''' </summary>
    Public Function IsZipFile(strFile As String) As Boolean

        Dim strFileExt As String = GetExtensionNameWithoutDotFromFileName(strFile)

        Select Case LCase(strFileExt)

            Case "zip"

                Return True

            Case Else

                Return False

        End Select

    End Function

    ''' <summary>
    ''' True only when the extension, compared case-insensitively, is eml.
    ''' </summary>
    Public Function IsEmlFile(strFile As String) As Boolean

        Dim strFileExt As String = GetExtensionNameWithoutDotFromFileName(strFile)

        Select Case LCase(strFileExt)

            Case "eml"

                Return True

            Case Else

                Return False

        End Select

    End Function

End Module
