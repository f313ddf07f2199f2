' Drives Word and an RDO mail session to turn documents and mail files into material ready for PDF
' output. Word is held in the shared objWordApplication. fncConvertRTF2WordDocuments creates or
' reuses it through GetWordObject, reshapes the opened document's pages and oversized inline
' pictures, and exports it to the output path; ShutdownWord quits it. The Extract* routines turn
' .msg and .eml files into HTML files with saved attachments and unpack .zip archives, and each
' nested msg, eml or zip they find goes back through an ExtractFilesFromMsgEmlZipAttachment
' dispatcher, so the extraction is mutually recursive. ExtractMSGFile and ExtractZipFile also
' record extracted files in PDFParameters.dicFiles, while the routines ending in 3 form a separate
' chain that only recurses through the 3-series dispatcher.
Option Explicit On

Imports Microsoft.VisualBasic.Logging
Imports Microsoft.Win32
Imports System.IO
Imports System.IO.Compression
Imports System.Threading



Public Module mWordAutomation

    Public Enum typHTMLBodyCopy
        copyBOF = 0
        copyEOF = 1
        copyPlaceHolder = 2
    End Enum

    ''' <summary>
    ''' Suffix added to a mail file's base name to name the HTML made from a .msg, so "Note.msg"
    ''' gives "Note -.htm". IsOriginalMsgFile and GetMSGFileNameFromHTM depend on this exact text,
    ''' so changing it changes which names they recognise and map back.
    ''' </summary>
    Public Const CONST_MSG_EXTENSION As String = " -.htm"
    ''' <summary>
    ''' Suffix for HTML made from an .eml, so "Note.eml" gives "Note _.htm". IsOriginalEmlFile and
    ''' GetEMLFileNameFromHTM rely on the same text.
    ''' </summary>
    Public Const CONST_EML_EXTENSION As String = " _.htm"

    '-- paper scale orientation
    Public Const wdPaperLetter As Integer = 2
    Private Const wdPaperTabloid As Integer = 23
    Private Const wdPaperLedger As Integer = 19
    Private Const wdPaperLegal As Integer = 4
    Private Const wdPaperExecutive As Integer = 5
    Private Const wdPaperA3 As Integer = &H6
    ''' <summary>
    ''' Default paper size used when fncConvertRTF2WordDocuments receives the -2 sentinel for
    ''' intPaperSize.
    ''' </summary>
    Private Const wdPaperA4 As Integer = &H7
    Private Const wdPaper11x17 As Integer = 1
    '-- page orientation
    Private Const wdOrientPortrait As Integer = 0
    Private Const wdOrientLandscape As Integer = 1

    ''' <summary>
    ''' Upper bounds in points for custom page width and height. When a requested page exceeds them,
    ''' the margins are halved; if the page is still too large, it is clamped to these values.
    ''' </summary>
    Public CONST_POINTS_MAX_WIDTH As Single = 1580
    Public CONST_POINTS_MAX_HEIGHT As Single = 1008
    ''' <summary>
    ''' Margin in points for each side of a custom page. The half value replaces it when the full
    ''' page would exceed the maximum size.
    ''' </summary>
    Private CONST_POINTS_MARGIN As Single = 72
    Private CONST_POINTS_MARGIN_HALF As Single = 36
    ''' <summary>
    ''' Lower bounds applied to the computed page size (content plus both full margins) before it is
    ''' compared with the maximums.
    ''' </summary>
    Private CONST_POINTS_MIN_WIDTH As Single = 300   'minimum limit
    Private CONST_POINTS_MIN_HEIGHT As Single = 300  'minimum limit
    ''' <summary>
    ''' Paper size code written to PageSetup.PaperSize before a custom width and height are set on a
    ''' section.
    ''' </summary>
    Private CONST_PAPER_CUSTOM = 41
    Private CONST_PAPER_LEGAL = 4

    ''' <summary>
    ''' Opened through subExecute when the conversion meets error 4198 on Word major version 12 and
    ''' the user answers Yes to the prompt.
    ''' </summary>
    Public Const PDF_XPS_ADDON_SETUP_URL As String = "http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en"

    ''' <summary>
    ''' Single late-bound Word instance shared by every method here. fncConvertRTF2WordDocuments
    ''' creates it lazily, ReformatInlineShapes toggles ScreenUpdating on it, and ShutdownWord quits
    ''' and releases it. It therefore has to be set before ReformatInlineShapes runs.
    ''' </summary>
    Public objWordApplication = Nothing

    ''' <summary>
    ''' Quits the shared Word instance and releases its COM reference, ignoring any error so it can
    ''' be called after Word has already exited or when Word was never started. Setting the field to
    ''' Nothing makes the next conversion create a fresh instance.
    ''' </summary>
    Public Sub ShutdownWord()
10:     On Error Resume Next
20:     If objWordApplication IsNot Nothing Then
30:         objWordApplication.Quit(0)
40:         ReleaseCOM(objWordApplication, True)
50:         objWordApplication = Nothing
60:     End If
70:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Creates a Word automation object by trying version-specific ProgIDs from 17 down to 12 and
    ''' finally the version-independent one, stopping at the first that succeeds. Each attempt
    ''' swallows its own error, so a missing version falls through to the next one. If none
    ''' succeeds, the result is Nothing and callers must check for that.
    ''' </summary>
    Public Function GetWordObject()

10:     Dim objWordTemp

20:     On Error Resume Next
30:     objWordTemp = CreateObject("Word.Application.17")
40:     Err.Clear()

50:     If objWordTemp Is Nothing Then
            '-- this will work for MS Word 	2016
60:         On Error Resume Next
70:         objWordTemp = CreateObject("Word.Application.16")
80:         Err.Clear()

90:         If objWordTemp Is Nothing Then
                '-- this will work for MS Word 	2013
100:            On Error Resume Next
110:            objWordTemp = CreateObject("Word.Application.15")
120:            Err.Clear()

130:            If objWordTemp Is Nothing Then
                    '-- this will work for MS Word 	2010
140:                On Error Resume Next
150:                objWordTemp = CreateObject("Word.Application.14")
160:                Err.Clear()

170:                If objWordTemp Is Nothing Then
                        '-- this will work for MS Word 	2007
180:                    On Error Resume Next
190:                    objWordTemp = CreateObject("Word.Application.12")
200:                    Err.Clear()

210:                    If objWordTemp Is Nothing Then
                            '-- does not need an explicit version
220:                        On Error Resume Next
230:                        objWordTemp = CreateObject("Word.Application")
240:                        Err.Clear()
250:                    End If

260:                End If

270:            End If

280:        End If

290:    End If

300:    Return objWordTemp

310:    Err.Clear()
    End Function

    ''' <summary>
    ''' Walks every section of the document and shrinks inline shapes that exceed the section's
    ''' printable area. The width limit is page width minus left margin, right margin and gutter;
    ''' the height limit is page height minus top and bottom margins. For example, a 612-point page
    ''' with 72-point side margins and no gutter gives 468, so a 600-point-wide picture is set to
    ''' 468 and, if it is still taller than the height limit, its height is set to that limit. The
    ''' aspect ratio is locked first. Resized shapes are centred with their indents cleared. Each
    ''' COM object is released inside the loop.
    ''' </summary>
    Private Sub ReformatInlineShapes(ByRef ActiveDocument)

10:     On Error GoTo L0

20:     objWordApplication.ScreenUpdating = False

30:     Dim sngActualPageWidth, sngLeftMargin, sngRightMargin, sngGutter, sngMaxShapeWidth As Single
40:     Dim sngTopMargin, sngBottomMargin, sngMaxShapeHeight, sngPageHeight As Single
50:     Dim oSection, oSelection, oShapes, oShape
60:     Dim objSections = Nothing
70:     Dim objPaper = Nothing
80:     Dim objRange = Nothing
90:     Dim objInlineShapes = Nothing

100:    On Error Resume Next
        '-- now resize inline shapes to the correct width and center align them
110:    With ActiveDocument
120:        objSections = .Sections
130:        For Each oSection In objSections
140:            objPaper = oSection.PageSetup
150:            With objPaper
160:                sngLeftMargin = .LeftMargin
170:                sngRightMargin = .RightMargin
180:                sngGutter = .Gutter
190:                sngTopMargin = .TopMargin
200:                sngBottomMargin = .BottomMargin
210:                sngActualPageWidth = .PageWidth
220:                sngPageHeight = .PageHeight
230:            End With
240:            sngMaxShapeWidth = sngActualPageWidth - sngLeftMargin - sngRightMargin - sngGutter
250:            sngMaxShapeHeight = sngPageHeight - sngTopMargin - sngBottomMargin
260:            objRange = oSection.Range
270:            objInlineShapes = objRange.InlineShapes
280:            For Each oShape In objInlineShapes
290:                With oShape
300:                    .LockAspectRatio = True
                        '-- remove centering, etc
310:                    If .width > sngMaxShapeWidth Or .Height > sngMaxShapeHeight Then
320:                        .Width = sngMaxShapeWidth
330:                        If .Height > sngMaxShapeHeight Then .Height = sngMaxShapeHeight
340:                        With .Range.ParagraphFormat
350:                            .Alignment = 1 'wdAlignParagraphCenter
360:                            .RightIndent = 0
370:                            .LeftIndent = 0
380:                        End With
390:                    End If
400:                End With
410:                ReleaseCOM(oShape, True)
420:                oShape = Nothing
430:            Next
440:            ReleaseCOM(objInlineShapes, True)
450:            objInlineShapes = Nothing
460:            ReleaseCOM(objRange, True)
470:            objRange = Nothing
480:            ReleaseCOM(objPaper, True)
490:            objPaper = Nothing
500:            ReleaseCOM(oSection, True)
510:            oSection = Nothing
520:        Next
530:        ReleaseCOM(objSections, True)
540:        objSections = Nothing
550:    End With

560:    Err.Clear()

570:    objWordApplication.ScreenUpdating = True

580:    Exit Sub

' Handles errors from the first ScreenUpdating call, the only statement run under On Error GoTo
' L0. Later errors are absorbed by the Resume Next that follows.
L0:
590:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.ReformatInlineShapes")
600:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Opens strHTMLTempPath in Word, adjusts its page setup, and exports it to strOutputFile. It
    ''' returns the path used for the export. It returns Nothing when the source file does not exist
    ''' or Word cannot be started, and returns an empty string when the 4198 branch finds no output
    ''' file. A value of -2 in the optional parameters means the default: A4, portrait and
    ''' optimization 0. Passing a nonzero IntPageWidth and intPageHeight switches from a named paper
    ''' size to a custom page sized from them. Word stays running between calls; ShutdownWord closes
    ''' it.
    ''' </summary>
    Public Function fncConvertRTF2WordDocuments(ByVal strHTMLTempPath As String, ByVal strOutputFile As String, Optional blnShutdownWord As Boolean = True,
                                                Optional ByVal intPaperSize As Integer = -2, Optional ByVal intPaperOrientation As Integer = -2, Optional IntPageWidth As Single = 0, Optional intPageHeight As Single = 0, Optional intPDFOptimizedFor As Integer = -2) As String

        ' Errors not caught by the local Resume Next blocks are logged at L11, after which control
        ' resumes at L7 and returns whatever output path has been set so far. Before use, an
        ' existing shared instance is probed by setting Visible to False and is discarded if that
        ' fails, so that GetWordObject supplies a new one.
        On Error GoTo L11

10:     Dim objDocument = Nothing
20:     Dim objDocuments = Nothing

30:     Dim objPaper = Nothing
40:     Dim objSections = Nothing
50:     Dim objResult = Nothing
60:     Dim ActiveDocument

80:     Dim strReturnOutputPath As String = ""
90:     Dim iPos
100:    Dim intVersion As Integer
110:    Dim strVersion As String

120:    Dim sngPageWidthTwips As Single
130:    Dim sngPageHeightTwips As Single

140:    Dim sngActualPageWidth As Single
        Dim sngActualPageHeight As Single
        ' Logical sizes add a single 72-point margin instead of two. They are used, with 36-point
        ' margins on each side, when the actual size would exceed the maximum.
        Dim sngLogicalPageWidth As Single
        ' The major version is parsed from Word's Version string, e.g. "16.0" gives 16; it is read
        ' only in the 4198 branch to choose which message to show.
        Dim sngLogicalPageHeight As Single

        ' Markup mode passed to ExportAsFixedFormat: 0 when the global include-markup checkbox is
        ' unchecked, otherwise 7.
        Dim intMarkup As Integer

150:    If objGlobalSettings.intIncludeMarkup = enCheckboxValues.csUnchecked Then
160:        intMarkup = 0
170:    Else
180:        intMarkup = 7 'wdExportDocumentWithMarkup
190:    End If

200:    If objWordApplication IsNot Nothing Then
210:        On Error Resume Next
220:        objWordApplication.Visible = False
230:        If Err.Number <> 0 Then
240:            objWordApplication = Nothing
250:            Err.Clear()
260:        End If
270:    End If


280:    On Error Resume Next
290:    If objWordApplication Is Nothing Then
300:        objWordApplication = GetWordObject()
310:    End If
320:    If objWordApplication Is Nothing Then
330:        Err.Clear()
340:        Exit Function
350:    End If

360:    On Error GoTo L11

370:    On Error Resume Next
380:    strVersion = objWordApplication.Version
390:    intVersion = CType(Mid(strVersion, 1, InStr(strVersion, ".") - 1), Integer)

400:    Dim blnRTFReadSupported As Boolean = False

410:    Dim strHTMLTempExtn As String = ""
420:    strHTMLTempExtn = LCase(GetExtensionNameWithoutDotFromFileName(strHTMLTempPath))

430:    If strHTMLTempExtn = "doc" Or strHTMLTempExtn = "docx" Then
440:        blnRTFReadSupported = True
450:    End If

460:    If intPaperSize = -2 Then intPaperSize = wdPaperA4
470:    If intPaperOrientation = -2 Then intPaperOrientation = wdOrientPortrait
480:    If intPDFOptimizedFor = -2 Then intPDFOptimizedFor = 0

490:    If My.Computer.FileSystem.FileExists(strHTMLTempPath) Then
500:        On Error Resume Next
510:        objDocuments = objWordApplication.Documents
520:        If objDocuments IsNot Nothing Then
530:            objDocument = objDocuments.Open(strHTMLTempPath, False)
540:        End If
550:        Err.Clear()

1220:       objWordApplication.DisplayAlerts = 0 'wdAlertsNone

560:        If objDocument IsNot Nothing Then

                ' Pauses one second after the document opens. Inline shapes are then resized in
                ' every case, including doc and docx input, while the page setup below is applied
                ' only to other input types.
                Thread.Sleep(1000)

570:            ReformatInlineShapes(objDocument)

580:            If blnRTFReadSupported = False Then

                    ' Page setup is applied only when the input is not doc or docx, so Word's own
                    ' files keep their layout.
                    On Error Resume Next

590:                objSections = objDocument.Sections

                    Err.Clear()

                    ' When no section collection is available, page setup is skipped and the
                    ' export still runs.
                    If objSections IsNot Nothing Then

600:                    If IntPageWidth <> 0 And intPageHeight <> 0 Then

610:                        For Each objResult In objSections

620:                            sngActualPageWidth = CSng(IntPageWidth * 0.75 + CONST_POINTS_MARGIN + CONST_POINTS_MARGIN)

630:                            sngActualPageHeight = CSng(intPageHeight * 0.75 + CONST_POINTS_MARGIN + CONST_POINTS_MARGIN)

640:                            If sngActualPageHeight < CONST_POINTS_MIN_HEIGHT Then
650:                                sngActualPageHeight = CONST_POINTS_MIN_HEIGHT
660:                            End If

670:                            If sngActualPageWidth < CONST_POINTS_MIN_WIDTH Then
680:                                sngActualPageWidth = CONST_POINTS_MIN_WIDTH
690:                            End If

700:                            objPaper = objResult.PageSetup
710:                            objPaper.PaperSize = CONST_PAPER_CUSTOM
720:                            sngLogicalPageWidth = CSng(IntPageWidth * 0.75 + CONST_POINTS_MARGIN)
                                ' Example: a requested width of 800 gives 800*0.75+144 = 744
                                ' points actual, which is within 1580, so 72-point margins and
                                ' width 744 are used. A width of 2000 gives 1644 actual but 1572
                                ' logical, so the margins drop to 36 and the width is 1572. A
                                ' width of 2200 gives 1794 and 1722, both too large, so it is
                                ' clamped to 1580. Heights follow the same steps against 1008, and
                                ' an actual size below 300 is first raised to 300.
                                sngLogicalPageHeight = CSng(intPageHeight * 0.75 + CONST_POINTS_MARGIN)

730:                            If sngActualPageWidth <= CONST_POINTS_MAX_WIDTH Then
740:                                objPaper.LeftMargin = CONST_POINTS_MARGIN
750:                                objPaper.RightMargin = CONST_POINTS_MARGIN
760:                                objPaper.PageWidth = sngActualPageWidth
770:                            ElseIf sngLogicalPageWidth <= CONST_POINTS_MAX_WIDTH Then
780:                                objPaper.LeftMargin = CONST_POINTS_MARGIN_HALF
790:                                objPaper.RightMargin = CONST_POINTS_MARGIN_HALF
800:                                objPaper.PageWidth = sngLogicalPageWidth
810:                            Else
820:                                objPaper.LeftMargin = CONST_POINTS_MARGIN_HALF
830:                                objPaper.RightMargin = CONST_POINTS_MARGIN_HALF
840:                                objPaper.PageWidth = CONST_POINTS_MAX_WIDTH
850:                            End If

860:                            If sngActualPageHeight <= CONST_POINTS_MAX_HEIGHT Then
870:                                objPaper.TopMargin = CONST_POINTS_MARGIN
880:                                objPaper.BottomMargin = CONST_POINTS_MARGIN
890:                                objPaper.PageHeight = sngActualPageHeight
900:                            ElseIf sngLogicalPageHeight <= CONST_POINTS_MAX_HEIGHT Then
910:                                objPaper.TopMargin = CONST_POINTS_MARGIN_HALF
920:                                objPaper.BottomMargin = CONST_POINTS_MARGIN_HALF
930:                                objPaper.PageHeight = sngLogicalPageHeight
940:                            Else
950:                                objPaper.TopMargin = CONST_POINTS_MARGIN_HALF
960:                                objPaper.BottomMargin = CONST_POINTS_MARGIN_HALF
970:                                objPaper.PageHeight = CONST_POINTS_MAX_HEIGHT
980:                            End If

990:                            ReleaseCOM(objPaper, True)
1000:                           objPaper = Nothing

1010:                           ReleaseCOM(objResult, True)
1020:                           objResult = Nothing

1030:                       Next

1040:                   Else

1050:                       Dim objSection = Nothing

1060:                       For Each objResult In objSections
1070:                           objPaper = objResult.PageSetup
1080:                           objPaper.PaperSize = intPaperSize
1090:                           objPaper.Orientation = intPaperOrientation
1100:                           ReleaseCOM(objPaper, True)
1110:                           objPaper = Nothing

1120:                           ReleaseCOM(objSection, True)
1130:                           objSection = Nothing
1140:                       Next

1150:                   End If

1160:                   ReleaseCOM(objSections, True)
1170:                   objSections = Nothing

                    End If

1180:           End If

' Retry target: the 9105 branch jumps back here with a shortened strOutputFile, so the output path
' is rebuilt and the save is attempted again under the new name.
L100:

1190:           On Error Resume Next

1200:           strReturnOutputPath = strOutputFile

1210:           strReturnOutputPath = mFileHandling.GetTruncatedFullFilePath(strReturnOutputPath)

                ' Marks the document unchanged so that the page-setup and resize edits are not
                ' treated as pending changes when it is closed.
                On Error Resume Next
1230:           objDocument.Saved = True
                Err.Clear()

                ' Exports with the markup mode and optimization value chosen above, passing the
                ' global PDF/A checkbox as the final argument. If the export raises an error,
                ' SaveAs with the same format code is tried instead. Only a missing output file
                ' leads into the error-number checks below. For 4198, Word major version 12
                ' prompts the user to download the add-in, and other versions show an information
                ' message.
                On Error Resume Next

1240:           objDocument.ExportAsFixedFormat(strReturnOutputPath, 17, False,
                                                intPDFOptimizedFor, 0, , , intMarkup,
                                    True, True, 2, True, False,
                                    (objGlobalSettings.intPDFACompliant <> enCheckboxValues.csUnchecked))

1250:           If Err.Number <> 0 Then

1260:               On Error Resume Next
1270:               objDocument.SaveAs(strReturnOutputPath, 17)
1280:               Err.Clear()

1290:           End If

1300:           If Not My.Computer.FileSystem.FileExists(strReturnOutputPath) Then
1310:               If Err.Number = 4198 Then

1320:                   If intVersion = 12 Then
1330:                       Dim ret As MsgBoxResult = MsgBox("To save to PDF/XPS format, you need to download and install the " & vbCrLf & "'Microsoft Save as PDF or XPS for 2007 Microsoft Office add-in' to your system!" & vbCrLf & vbCrLf & "Do you want to download it now from Microsoft website?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "PDF Converter for Windows")
1340:                       If ret = MsgBoxResult.Yes Then
1350:                           subExecute(PDF_XPS_ADDON_SETUP_URL, "", "")
1360:                       End If
1370:                   Else
1380:                       MsgBox("You need to have Microsoft Word 2007/2010 installed to support PDF/XPS format!", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, "PDF Converter for Windows")
1390:                   End If

1400:               ElseIf Err.Number = 9105 Then

1410:                   Err.Clear()

1420:                   Dim strParentPath As String
1430:                   Dim strOnlyName As String
                        ' On error 9105, the output name from fncGetFileName is cut to its first 8
                        ' characters and joined back to the same folder. For example, a name
                        ' "QuarterlyReport" becomes "Quarterl", and the save is retried from L100.
                        ' If the name comes back empty, no retry happens.
                        Dim strOnlyExt As String

1440:                   strParentPath = mFileHandling.fncGetFolderPath(strOutputFile)
1450:                   strOnlyName = mFileHandling.fncGetFileName(strOutputFile)
1460:                   If Len(strOnlyName) > 8 Then
1470:                       strOnlyName = Left(strOnlyName, 8)
1480:                   End If

1490:                   If strOnlyName <> "" Then
1500:                       strOutputFile = mFileHandling.fncClearEndSlash(strParentPath) & "\" & strOnlyName
1510:                       GoTo L100
1520:                   End If

1530:               ElseIf Err.Number = 4198 Then
1540:                   Err.Clear()
1550:                   If Not My.Computer.FileSystem.FileExists(strReturnOutputPath) Then
1560:                       strReturnOutputPath = ""
1570:                   End If

1580:               ElseIf Err.Number <> 0 Then
1590:                   If Not My.Computer.FileSystem.FileExists(strReturnOutputPath) Then
1600:                       GoTo L11
1610:                   End If
1620:                   Err.Clear()
1630:               End If

1640:               Err.Clear()
1650:           End If

1660:           Err.Clear()

1670:           On Error Resume Next
1680:           objDocument.Close(0)
1690:           ReleaseCOM(objDocument, True)
1700:           objDocument = Nothing
1710:           ReleaseCOM(objDocuments, True)
1720:           objDocuments = Nothing


1730:       End If

        Else
            ' Source file missing: the function leaves without opening Word documents, so it
            ' returns Nothing.
            GoTo L9
        End If

' Common exit for the normal path and for errors resumed from L11.
L7:

1740:   On Error Resume Next

1750:   If blnShutdownWord = True Then
1780:   End If

1790:   Return strReturnOutputPath

L9:

1810:   Exit Function

' Logs the error together with the line number from Erl, then resumes at L7 so the function still
' returns a value instead of propagating the error.
L11:

1820:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.ConvertRTF2WordDocuments")
1830:   Err.Clear()
1840:   Resume L7


    End Function

    ''' <summary>
    ''' Returns the folder above strFolderPath, including its trailing backslash. Example:
    ''' "C:\work\x\" is trimmed to "C:\work\x", the last backslash is at position 8, and the first 8
    ''' characters of the original, "C:\work\", are returned. A path with no backslash yields an
    ''' empty string.
    ''' </summary>
    Public Function GetParentFolderFromChildFolderPath(ByVal strFolderPath As String) As String

        Dim strParentFolderName As String
        Dim lngBackSlash As Long

        strParentFolderName = mFileHandling.fncClearEndSlash(strFolderPath)
        lngBackSlash = InStrRev(strParentFolderName, "\", , vbBinaryCompare)
        strParentFolderName = Left(strFolderPath, lngBackSlash)

        Return strParentFolderName

    End Function

    ''' <summary>
    ''' Replaces every space with the literal token [WS], so "my file.pdf" becomes "my[WS]file.pdf"
    ''' and the value contains no spaces.
    ''' </summary>
    Public Function GetFriendlyCommandParameterString(ByVal strParameter As String) As String

        Dim strValue As String

        strValue = Replace(strParameter, " ", "[WS]", , , vbBinaryCompare)

        Return strValue

    End Function

    ''' <summary>
    ''' Deletes an HTML file and two sibling folders derived from its file name:
    ''' "&lt;name&gt;_files" and a folder named exactly like the file. For "C:\t\mail.htm" these are
    ''' "C:\t\mail.htm_files" and "C:\t\mail.htm". Each deletion ignores its own error, so a missing
    ''' item does not stop the others. Folders are removed permanently rather than sent to the
    ''' Recycle Bin.
    ''' </summary>
    Public Sub subDeleteTempFilesFolder(ByVal strHTMLRawPath As String)

10:     Dim fiHTMLRaw As System.IO.FileInfo
20:     Dim strHTMLRawFileName As String = ""
30:     Dim strHTMLRawFilesFolder As String
40:     Dim strHTMLRawFilesFolderName As String
50:     Dim strHTMLRawAttachmentFolder As String

60:     On Error Resume Next
70:     fiHTMLRaw = My.Computer.FileSystem.GetFileInfo(strHTMLRawPath)
80:     If Not fiHTMLRaw Is Nothing Then
90:         strHTMLRawFileName = fiHTMLRaw.Name
100:    End If

110:    strHTMLRawFilesFolderName = strHTMLRawFileName & "_files"
120:    strHTMLRawFilesFolder = mFileHandling.fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\", , vbBinaryCompare))) & "\" & strHTMLRawFilesFolderName
130:    strHTMLRawAttachmentFolder = mFileHandling.fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\", , vbBinaryCompare))) & "\" & strHTMLRawFileName

140:    On Error Resume Next
150:    My.Computer.FileSystem.DeleteFile(strHTMLRawPath)
160:    Err.Clear()

170:    On Error Resume Next
180:    My.Computer.FileSystem.DeleteDirectory(strHTMLRawFilesFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
190:    Err.Clear()

200:    On Error Resume Next
210:    My.Computer.FileSystem.DeleteDirectory(strHTMLRawAttachmentFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
220:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Turns linked pictures into embedded ones: fields of type 67 and every shape exposing a
    ''' LinkFormat are set to save the picture with the document and are then unlinked. UndoClear
    ''' after each break empties the document's undo list. All errors are ignored, so shapes without
    ''' a link are passed over.
    ''' </summary>
    Private Sub EmbedImages(ByRef ActiveDocument)

        Dim objImage, objShape

10:     On Error Resume Next

20:     For Each objImage In ActiveDocument.fields
30:         If objImage.Type = 67 Then

40:             objImage.LinkFormat.SavePictureWithDocument = True
50:             objImage.LinkFormat.BreakLink()
60:             ActiveDocument.UndoClear()

70:         End If
80:     Next

90:     For Each objShape In ActiveDocument.Shapes
100:        If objShape.LinkFormat IsNot Nothing Then

110:            objShape.LinkFormat.SavePictureWithDocument = True
120:            objShape.LinkFormat.BreakLink()
130:            ActiveDocument.UndoClear()

140:        End If

150:    Next
160:    Err.Clear()

170:    objImage = Nothing

180:    objShape = Nothing


190:    Exit Sub


L0:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.EmbedImages")

    End Sub

    ''' <summary>
    ''' Adds every file in strFolderPath to the Attachments collection of the given late-bound mail
    ''' item, using the file's full path as the source and its plain name as the display name. A
    ''' missing or empty folder adds nothing.
    ''' </summary>
    Public Function AttachFilesFromFolderToOutlookItem(ByRef ouiItem As Object, ByVal strFolderPath As String, Optional ByVal blnDeleteFolder As Boolean = True)

10:     On Error GoTo L0


20:     Dim objFile As System.IO.FileInfo
30:     Dim objFolder As System.IO.DirectoryInfo

60:     If My.Computer.FileSystem.DirectoryExists(strFolderPath) Then

70:         objFolder = My.Computer.FileSystem.GetDirectoryInfo(strFolderPath)

80:         If objFolder Is Nothing = False Then

90:             If objFolder.GetFiles.Length > 0 Then

                    Dim strValue As String
                    Dim intIndex As Integer
100:                For Each objFile In objFolder.GetFiles
110:                    intIndex = intIndex + 1
120:                    strValue = "PelviVan" & CType(intIndex, String)
130:                    ouiItem.Attachments.Add(objFile.FullName, 1, , objFile.Name)
140:                Next

150:            End If

160:        End If

170:        objFile = Nothing
180:        objFolder = Nothing

190:    End If

200:    Exit Function

L0:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.AttachFilesFromFolderToOutlookItem")

    End Function

    ''' <summary>
    ''' Dispatches one saved attachment by extension to the 3-series extractors. For msg and eml,
    ''' the file becomes HTML and that path is returned; a zip is unpacked into
    ''' strAttachmentFolderPath and returns an empty string, as does any other type.
    ''' blnDeleteParentFile is passed as True, so each extractor removes the source file after
    ''' processing it.
    ''' </summary>
    Private Function ExtractFilesFromMsgEmlZipAttachment3(ByVal strAttachmentName As String, ByVal strAttachmentPath As String, strAttachmentFolderPath As String, Optional intPDFType As enPDFExportMode = enPDFExportMode.None) As String

10:     On Error GoTo L0

        Dim strMSGHTMLReturnPath As String = ""

        Dim strMSGHTMLPath As String = ""
        Dim strParentRelativeFolderPath As String = ""


140:    If IsMsgFile(strAttachmentName) Then


150:        strMSGHTMLReturnPath = ExtractMSGFile3(strAttachmentPath, strAttachmentFolderPath, intPDFType:=intPDFType, blnDeleteParentFile:=True)

160:    ElseIf IsEmlFile(strAttachmentName) Then


170:        strMSGHTMLReturnPath = ExtractEmlFile3(strAttachmentPath, strAttachmentFolderPath, intPDFType:=intPDFType, blnDeleteParentFile:=True)

180:    ElseIf IsZipFile(strAttachmentName) Then

190:        ExtractZipFile3(strAttachmentPath, strAttachmentFolderPath, intPDFType, True)

210:    End If

        Return strMSGHTMLReturnPath

L0:

240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Main.ExtractFilesFromMsgEmlZipAttachment3")

    End Function

    ''' <summary>
    ''' Same dispatch as the 3-series version, but into ExtractMSGFile, ExtractEmlFile and
    ''' ExtractZipFile. blnInnerChildFile and ParentRelativeFolderPath are forwarded only to the zip
    ''' extractor. There, blnInnerChildFile keeps nested entries out of PDFParameters.dicFiles, and
    ''' ParentRelativeFolderPath supplies each entry's OutputFile.
    ''' </summary>
    Private Function ExtractFilesFromMsgEmlZipAttachment(ByVal strAttachmentName As String, ByVal strAttachmentPath As String, strAttachmentFolderPath As String, Optional intPDFType As enPDFExportMode = enPDFExportMode.None, Optional blnInnerChildFile As Boolean = False, Optional ByVal ParentRelativeFolderPath As String = "") As String

10:     On Error GoTo L0

        Dim strMSGHTMLReturnPath As String = ""

        Dim strMSGHTMLPath As String = ""
        Dim strParentRelativeFolderPath As String = ""


140:    If IsMsgFile(strAttachmentName) Then

150:        strMSGHTMLReturnPath = ExtractMSGFile(strAttachmentPath, strAttachmentFolderPath, intPDFType:=intPDFType, blnDeleteParentFile:=True)

160:    ElseIf IsEmlFile(strAttachmentName) Then

170:        strMSGHTMLReturnPath = ExtractEmlFile(strAttachmentPath, strAttachmentFolderPath, intPDFType:=intPDFType, blnDeleteParentFile:=True)

180:    ElseIf IsZipFile(strAttachmentName) Then

190:        ExtractZipFile(strAttachmentPath, strAttachmentFolderPath, intPDFType:=intPDFType, blnDeleteParentFile:=True, blnInnerChildFile:=blnInnerChildFile, ParentRelativeFolderPath:=ParentRelativeFolderPath)

210:    End If


        Return strMSGHTMLReturnPath

L0:

240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Main.ExtractFilesFromMsgEmlZipAttachment")

    End Function

    ''' <summary>
    ''' Converts an .eml file into an HTML file named "&lt;base&gt; _.htm". It imports the .eml into
    ''' a temporary GUID-named .msg in strOutputFolder through the RDO session and saves that
    ''' message as HTML. With blnRootCall, the HTML goes one folder above strOutputFolder; otherwise
    ''' it goes into strOutputFolder. Attachments referenced from the HTML by "cid:" are saved into
    ''' "&lt;base&gt;.eml_files\" beside the HTML. Other attachments are saved only when intPDFType
    ''' is not None, counted in intAttachmentsCount and, outside Portfolio mode, passed back to the
    ''' dispatcher. Returns the HTML path.
    ''' </summary>
    Public Function ExtractEmlFile(ByVal strEmlFile As String, ByVal strOutputFolder As String,
                                   Optional ByVal intPDFType As enPDFExportMode = enPDFExportMode.None,
                                   Optional ByVal blnDeleteParentFile As Boolean = False,
                                   Optional ByRef intAttachmentsCount As Integer = 0,
                                   Optional intLocalPDFExportMode As enPDFExportMode = enPDFExportMode.None,
                                   Optional blnRootCall As Boolean = False) As String


10:     On Error GoTo L1

20:     Dim objAttachments = Nothing
30:     Dim strAttachmentName As String = ""
40:     Dim strAttachmentPath As String = ""
50:     Dim blnSaved As Boolean = False
60:     Dim strAttachmentsExtn As String = ""
70:     Dim strAttachmentsName As String = ""

80:     Dim strMSGFileName As String = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GenerateGUID & ".msg"
90:     Dim strEmlHTMLPath As String = ""
100:    Dim strEmlHTMLName As String = ""
110:    Dim strEmlOnlyName As String = ""
120:    Dim blnInlineImageAttachmentExists As Boolean
130:    Dim strInlineImageCIDName As String = ""
140:    Dim strEmlContentText As String = ""
150:    Dim strAttachmentFile As String = ""
160:    Dim strAttachmentSubFolder As String = ""
170:    Dim strAttachmentContainerFolder As String = ""
180:    Dim strActualEmlFile As String = ""
190:    Dim objMSG = Nothing

200:    Dim blnRSOpened As Boolean = False

        ' Without an RDO session, nothing is created and the function returns Nothing. Once the
        ' message exists, the run ends by writing the rewritten HTML back over the saved file,
        ' deleting the temporary message through RDO and from disk, and deleting the source .eml
        ' when blnDeleteParentFile is set. If the message cannot be created, only the deletions
        ' run and the returned path is empty.
        If Not StartRdoSession(blnRSOpened) Then Exit Function

210:    objMSG = Nothing

220:    On Error Resume Next
230:    objMSG = mRedemption.objRdoSession.CreateMessageFromMsgFile(strMSGFileName)
240:    If Err.Number = 0 Then

250:        objMSG.Import(strEmlFile, 1024)

260:        objMSG.Save()

270:        strAttachmentSubFolder = mFileHandling.EncodeWindowFileName(objMSG.Subject)

280:        If blnRootCall Then
290:            strAttachmentContainerFolder = GetParentFolderFromChildFolderPath(strOutputFolder)
300:            strEmlHTMLPath = mFileHandling.fncClearEndSlash(strAttachmentContainerFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strEmlFile) & CONST_EML_EXTENSION
310:        Else
320:            strEmlHTMLPath = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strEmlFile) & CONST_EML_EXTENSION
330:        End If

340:        objMSG.SaveAs(strEmlHTMLPath, 5)

350:        strEmlContentText = My.Computer.FileSystem.ReadAllText(strEmlHTMLPath)

360:        objAttachments = objMSG.Attachments

370:        If objAttachments.Count > 0 Then

380:            If blnRootCall = False Then

390:                strEmlHTMLName = mFileHandling.GetFileNameWithoutExtension(strEmlFile)
400:                strEmlHTMLName = mFileHandling.GetFileName50characters(strEmlHTMLName) & ".eml"

410:                strEmlOnlyName = strEmlHTMLName & " --- "

420:            End If

430:            strEmlHTMLName = mFileHandling.GetFileNameWithoutExtension(strEmlFile)

440:            strEmlHTMLName = mFileHandling.GetFileName50characters(strEmlHTMLName) & ".eml"
450:            If blnRootCall Then
460:                strAttachmentSubFolder = strEmlHTMLName & "_files\"
470:                strAttachmentFile = mFileHandling.fncClearEndSlash(strAttachmentContainerFolder) & "\" & strAttachmentSubFolder
480:            Else
490:                strAttachmentSubFolder = strEmlHTMLName & "_files\"
500:                strAttachmentFile = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & strAttachmentSubFolder
510:            End If

                ' For each attachment with a file name, GetAttachmentFileName strips any folder
                ' part, and in a nested call the name gets the prefix "<base>.eml --- ". If the
                ' target already exists, it is deleted when the overwrite setting is on. If
                ' overwriting is off or the delete fails, a number from GetRandom(1000, 9999) is
                ' put before the extension, so "report.pdf" becomes, say, "report_4821.pdf" in
                ' strOutputFolder, without the nested prefix. If creating the _files folder fails,
                ' the subfolder part is dropped from the rewritten cid links.
                Dim objAttachment = Nothing

520:            For Each objAttachment In objAttachments

530:                blnInlineImageAttachmentExists = False

540:                If objAttachment.FileName <> "" Then

550:                    strInlineImageCIDName = Trim(objAttachment.Fields(&H3712001E))
560:                    strAttachmentsName = strEmlOnlyName & GetAttachmentFileName(objAttachment.FileName)

570:                    strAttachmentPath = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & strAttachmentsName


580:                    If strInlineImageCIDName <> "" And InStr(strEmlContentText, "cid:" & strInlineImageCIDName) > 0 Then

590:                        blnInlineImageAttachmentExists = True

600:                        strAttachmentsName = GetAttachmentFileName(objAttachment.FileName)

610:                        strAttachmentPath = strAttachmentFile & strAttachmentsName

620:                        If Not My.Computer.FileSystem.DirectoryExists(strAttachmentFile) Then

630:                            On Error Resume Next
640:                            My.Computer.FileSystem.CreateDirectory(strAttachmentFile)


650:                            If Err.Number <> 0 Then
660:                                Err.Clear()
670:                                strAttachmentSubFolder = ""
680:                            End If

690:                        End If

700:                    Else

710:                        If My.Computer.FileSystem.FileExists(strAttachmentPath) = True Then

720:                            blnSaved = True

730:                            If objGlobalSettings.intOverwriteAttachments <> enCheckboxValues.csUnchecked Then

740:                                blnSaved = False

750:                                On Error Resume Next
760:                                My.Computer.FileSystem.DeleteFile(strAttachmentPath)
770:                                If Err.Number <> 0 Then blnSaved = True
780:                                Err.Clear()

790:                            End If


800:                            If blnSaved = True Then


810:                                strAttachmentsExtn = mFileHandling.GetExtensionNameFromFileName(GetAttachmentFileName(objAttachment.FileName))
820:                                strAttachmentsName = mFileHandling.GetFileNameWithoutExtension(GetAttachmentFileName(objAttachment.FileName))
830:                                strAttachmentsName = strAttachmentsName & "_" & GetRandom(1000, 9999) & strAttachmentsExtn

840:                                strAttachmentPath = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & strAttachmentsName

850:                            End If


860:                        End If

870:                    End If

880:                    If intPDFType <> enPDFExportMode.None Or blnInlineImageAttachmentExists Then

890:                        On Error Resume Next
900:                        objAttachment.SaveAsFile(strAttachmentPath)

910:                        If My.Computer.FileSystem.FileExists(strAttachmentPath) Then

920:                            strInlineImageCIDName = Trim(objAttachment.Fields(&H3712001E))

930:                            If strInlineImageCIDName <> "" And mFileHandling.IsImageFile(strAttachmentPath) And blnInlineImageAttachmentExists = True Then

940:                                strInlineImageCIDName = Trim(objAttachment.Fields(&H3712001E))

950:                                strEmlContentText = Replace(strEmlContentText, "cid:" & strInlineImageCIDName, strAttachmentSubFolder & strAttachmentsName, 1, -1, vbBinaryCompare)

960:                            Else
970:                                intAttachmentsCount = intAttachmentsCount + 1

980:                                If intLocalPDFExportMode <> enPDFExportMode.Portfolio Then
990:                                    ExtractFilesFromMsgEmlZipAttachment(strAttachmentsName, strAttachmentPath, strOutputFolder, intPDFType:=intPDFType)
1000:                               End If

1010:                           End If

1020:                       End If

1030:                   End If

1040:                   Err.Clear()

1050:                   ReleaseCOM(objAttachment, True)
1060:                   objAttachment = Nothing

1070:               End If

1080:           Next

1090:       End If

1100:       My.Computer.FileSystem.WriteAllText(strEmlHTMLPath, strEmlContentText, False)

1110:       ReleaseCOM(objAttachments, True)
1120:       objAttachments = Nothing


            '-- 081225 allow emails with attachments to be rewritten...
1130:       On Error Resume Next
1140:       objMSG.Delete()

1150:       ReleaseCOM(objMSG, True)
1160:       objMSG = Nothing

1170:       Err.Clear()

1180:   End If

1190:   On Error Resume Next
1200:   My.Computer.FileSystem.DeleteFile(strMSGFileName)
1210:   Err.Clear()

1220:   If blnDeleteParentFile Then
1230:       On Error Resume Next
1240:       My.Computer.FileSystem.DeleteFile(strEmlFile)
1250:       Err.Clear()
1260:   End If

1270:   Return strEmlHTMLPath

1280:   Exit Function

' Logs errors raised while On Error GoTo L1 is active, which covers StartRdoSession and the setup
' before it.
L1:

1290:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.ExtractEmlFile")
1300:   Err.Clear()


    End Function

    ''' <summary>
    ''' Same conversion as ExtractEmlFile, step for step, except that nested attachments go to
    ''' ExtractFilesFromMsgEmlZipAttachment3, which keeps this call chain within the 3-series
    ''' extractors.
    ''' </summary>
    Public Function ExtractEmlFile3(ByVal strEmlFile As String, ByVal strOutputFolder As String,
                                   Optional ByVal intPDFType As enPDFExportMode = enPDFExportMode.None,
                                   Optional ByVal blnDeleteParentFile As Boolean = False,
                                   Optional ByRef intAttachmentsCount As Integer = 0,
                                   Optional intLocalPDFExportMode As enPDFExportMode = enPDFExportMode.None,
                                   Optional blnRootCall As Boolean = False) As String


10:     On Error GoTo L1

20:     Dim objAttachments = Nothing
30:     Dim strAttachmentName As String = ""
40:     Dim strAttachmentPath As String = ""
50:     Dim strAttachmentsExtn As String = ""
60:     Dim strAttachmentsName As String = ""
70:     Dim strMSGFileName As String = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GenerateGUID & ".msg"
80:     Dim strEmlHTMLPath As String = ""
90:     Dim strEmlHTMLName As String = ""
100:    Dim strEmlOnlyName As String = ""
110:    Dim blnInlineImageAttachmentExists As Boolean
120:    Dim strInlineImageCIDName As String = ""
130:    Dim strEmlContentText As String = ""
140:    Dim strAttachmentFile As String = ""
150:    Dim strAttachmentSubFolder As String = ""
160:    Dim strAttachmentContainerFolder As String = ""
170:    Dim strActualEmlFile As String = ""
180:    Dim objMSG = Nothing
190:    Dim blnSaved As Boolean

200:    Dim blnRSOpened As Boolean = False
        ' The RDO session must start first; if it does not, the function ends and returns Nothing.
        If Not StartRdoSession(blnRSOpened) Then Exit Function

210:    objMSG = Nothing

220:    On Error Resume Next
230:    objMSG = mRedemption.objRdoSession.CreateMessageFromMsgFile(strMSGFileName)
240:    If Err.Number = 0 Then

250:        objMSG.Import(strEmlFile, 1024)

260:        objMSG.Save()

270:        strAttachmentSubFolder = mFileHandling.EncodeWindowFileName(objMSG.Subject)

280:        If blnRootCall Then
290:            strAttachmentContainerFolder = GetParentFolderFromChildFolderPath(strOutputFolder)
300:            strEmlHTMLPath = mFileHandling.fncClearEndSlash(strAttachmentContainerFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strEmlFile) & CONST_EML_EXTENSION
310:        Else
320:            strEmlHTMLPath = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strEmlFile) & CONST_EML_EXTENSION
330:        End If

340:        objMSG.SaveAs(strEmlHTMLPath, 5)

350:        strEmlContentText = My.Computer.FileSystem.ReadAllText(strEmlHTMLPath)

360:        objAttachments = objMSG.Attachments

370:        If objAttachments.Count > 0 Then

380:            If blnRootCall = False Then

390:                strEmlHTMLName = mFileHandling.GetFileNameWithoutExtension(strEmlFile)
400:                strEmlHTMLName = mFileHandling.GetFileName50characters(strEmlHTMLName) & ".eml"

410:                strEmlOnlyName = strEmlHTMLName & " --- "

420:            End If

430:            strEmlHTMLName = mFileHandling.GetFileNameWithoutExtension(strEmlFile)

440:            strEmlHTMLName = mFileHandling.GetFileName50characters(strEmlHTMLName) & ".eml"
450:            If blnRootCall Then
460:                strAttachmentSubFolder = strEmlHTMLName & "_files\"
470:                strAttachmentFile = mFileHandling.fncClearEndSlash(strAttachmentContainerFolder) & "\" & strAttachmentSubFolder
480:            Else
490:                strAttachmentSubFolder = strEmlHTMLName & "_files\"
500:                strAttachmentFile = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & strAttachmentSubFolder
510:            End If

                ' An attachment counts as inline only when its id is nonempty and "cid:" plus that
                ' id occurs in the HTML read back from disk. When intPDFType is None, only inline
                ' attachments are saved. Example: an id "img1" found as "cid:img1" is saved as
                ' "Note.eml_files\logo.png", and every "cid:img1" in the HTML becomes that
                ' relative path. An inline attachment that is not an image file is instead counted
                ' and dispatched.
                Dim objAttachment = Nothing

520:            For Each objAttachment In objAttachments

530:                blnInlineImageAttachmentExists = False

540:                If objAttachment.FileName <> "" Then

550:                    strInlineImageCIDName = Trim(objAttachment.Fields(&H3712001E))
560:                    strAttachmentsName = strEmlOnlyName & GetAttachmentFileName(objAttachment.FileName)

570:                    strAttachmentPath = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & strAttachmentsName


580:                    If strInlineImageCIDName <> "" And InStr(strEmlContentText, "cid:" & strInlineImageCIDName) > 0 Then

590:                        blnInlineImageAttachmentExists = True

600:                        strAttachmentsName = GetAttachmentFileName(objAttachment.FileName)

610:                        strAttachmentPath = strAttachmentFile & strAttachmentsName

620:                        If Not My.Computer.FileSystem.DirectoryExists(strAttachmentFile) Then

630:                            On Error Resume Next
640:                            My.Computer.FileSystem.CreateDirectory(strAttachmentFile)


650:                            If Err.Number <> 0 Then
660:                                Err.Clear()
670:                                strAttachmentSubFolder = ""
680:                            End If

690:                        End If

700:                    Else

710:                        If My.Computer.FileSystem.FileExists(strAttachmentPath) = True Then

720:                            blnSaved = True

730:                            If objGlobalSettings.intOverwriteAttachments <> enCheckboxValues.csUnchecked Then

740:                                blnSaved = False

750:                                On Error Resume Next
760:                                My.Computer.FileSystem.DeleteFile(strAttachmentPath)
770:                                If Err.Number <> 0 Then blnSaved = True
780:                                Err.Clear()

790:                            End If


800:                            If blnSaved = True Then


810:                                strAttachmentsExtn = mFileHandling.GetExtensionNameFromFileName(GetAttachmentFileName(objAttachment.FileName))
820:                                strAttachmentsName = mFileHandling.GetFileNameWithoutExtension(GetAttachmentFileName(objAttachment.FileName))
830:                                strAttachmentsName = strAttachmentsName & "_" & GetRandom(1000, 9999) & strAttachmentsExtn

840:                                strAttachmentPath = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & strAttachmentsName

850:                            End If


860:                        End If

870:                    End If

880:                    If intPDFType <> enPDFExportMode.None Or blnInlineImageAttachmentExists Then

890:                        On Error Resume Next
900:                        objAttachment.SaveAsFile(strAttachmentPath)

910:                        If My.Computer.FileSystem.FileExists(strAttachmentPath) Then

920:                            strInlineImageCIDName = Trim(objAttachment.Fields(&H3712001E))

930:                            If strInlineImageCIDName <> "" And mFileHandling.IsImageFile(strAttachmentPath) And blnInlineImageAttachmentExists = True Then

940:                                strInlineImageCIDName = Trim(objAttachment.Fields(&H3712001E))

950:                                strEmlContentText = Replace(strEmlContentText, "cid:" & strInlineImageCIDName, strAttachmentSubFolder & strAttachmentsName, 1, -1, vbBinaryCompare)

960:                            Else
970:                                intAttachmentsCount = intAttachmentsCount + 1

980:                                If intLocalPDFExportMode <> enPDFExportMode.Portfolio Then
990:                                    ExtractFilesFromMsgEmlZipAttachment3(strAttachmentsName, strAttachmentPath, strOutputFolder, intPDFType:=intPDFType)
1000:                               End If

1010:                           End If

1020:                       End If

1030:                   End If

1040:                   Err.Clear()

1050:                   ReleaseCOM(objAttachment, True)
1060:                   objAttachment = Nothing

1070:               End If

1080:           Next

1090:       End If

1100:       My.Computer.FileSystem.WriteAllText(strEmlHTMLPath, strEmlContentText, False)

1110:       ReleaseCOM(objAttachments, True)
1120:       objAttachments = Nothing


            '-- 081225 allow emails with attachments to be rewritten...
1130:       On Error Resume Next
1140:       objMSG.Delete()

1150:       ReleaseCOM(objMSG, True)
1160:       objMSG = Nothing

1170:       Err.Clear()

1180:   End If

1190:   On Error Resume Next
1200:   My.Computer.FileSystem.DeleteFile(strMSGFileName)
1210:   Err.Clear()

1220:   If blnDeleteParentFile Then
1230:       On Error Resume Next
1240:       My.Computer.FileSystem.DeleteFile(strEmlFile)
1250:       Err.Clear()
1260:   End If

1270:   Return strEmlHTMLPath

1280:   Exit Function

L1:

1290:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.ExtractEmlFile3")
1300:   Err.Clear()


    End Function

    ''' <summary>
    ''' Opens a .msg through the RDO session and saves it as "&lt;base&gt; -.htm": one folder above
    ''' strOutputFolder for a root call, inside it otherwise. Attachments are saved into
    ''' strOutputFolder and counted. Nested zip, msg and eml files get their own GUID subfolder, are
    ''' extracted recursively, and are recorded in PDFParameters.dicFiles unless the mode is
    ''' Portfolio or MergeAll. strOutputFolder is ByRef and comes back empty when no attachment was
    ''' saved. Returns the HTML path, which is empty if the message could not be opened.
    ''' </summary>
    Public Function ExtractMSGFile(ByVal strMSGFile As String, ByRef strOutputFolder As String,
                                   Optional ByVal intPDFType As enPDFExportMode = enPDFExportMode.None,
                                   Optional ByVal blnDeleteParentFile As Boolean = False,
                                   Optional ByRef intAttachmentsCount As Integer = 0,
                                   Optional intLocalPDFExportMode As enPDFExportMode = enPDFExportMode.None,
                                   Optional blnRootCall As Boolean = False) As String

10:     On Error GoTo L4

20:     Dim objAttachments = Nothing
30:     Dim strAttachmentName As String = ""
40:     Dim strAttachmentPath As String = ""
50:     Dim blnSaved As Boolean = False
60:     Dim strAttachmentsExtn As String = ""
70:     Dim strAttachmentsName As String = ""
80:     Dim strMSGHTMLPath As String = ""
90:     Dim strExtractedMSGFolder As String = "'"
100:    Dim intTries As Integer = 0
110:    Dim intAttachCount As Integer = 0
120:    Dim strMSGOnlyName As String = ""
130:    Dim strMSGHTMLName As String = ""
140:    Dim strMSGOnlyExtn As String = ""
        Dim blnInlineImageAttachmentExists As Boolean
150:    Dim strInlineImageCIDName As String = ""
160:    Dim objMSG = Nothing
170:    Dim blnInvalidMSGType As Boolean = False
180:    Dim strMSGContentText As String = ""
190:    Dim strAttachmentFile As String = ""
200:    Dim strAttachmentSubFolder As String = ""
210:    Dim strAttachmentContainerFolder As String = ""
220:    Dim objfileinfo As New cFileInfo()
230:    Dim strAttachmentZipFile As String = ""
240:    Dim strAttacmentsFolderAtMSG As String = ""
250:    Dim strActualOutputFolder As String = ""
260:    Dim blnContainsMessage As Boolean = False
270:    Dim blnRSOpened As Boolean = False

        ' Errors up to and including StartRdoSession go to L4. From Lretry on, Resume Next is
        ' active, so a failed open leaves objMSG as Nothing and falls through to the
        ' share-violation check.
        If Not StartRdoSession(blnRSOpened) Then Exit Function

' Reset on each attempt, so that after a retry only the attachments saved from the copied file
' count.
Lretry:
280:    intAttachCount = 0
290:    On Error Resume Next
300:    objMSG = mRedemption.objRdoSession.GetMessageFromMsgFile(strMSGFile)

310:    If objMSG IsNot Nothing Then

            If blnRootCall Then
320:            strAttachmentContainerFolder = GetParentFolderFromChildFolderPath(strOutputFolder)
330:            strMSGHTMLPath = mFileHandling.fncClearEndSlash(strAttachmentContainerFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strMSGFile) & CONST_MSG_EXTENSION
            Else
3301:           strMSGHTMLPath = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strMSGFile) & CONST_MSG_EXTENSION
            End If

            ' A class that contains IPM.NOTE but is not exactly it, such as "IPM.Note.SMIME"
            ' upper-cased to "IPM.NOTE.SMIME", is opened through GetDecryptedMessage, and the
            ' decrypted item is saved and supplies the attachments. If that call returns Nothing,
            ' no HTML is written and objAttachments stays Nothing, so the attachment step is
            ' skipped.
            Dim strMessageClass As String

340:        strMessageClass = objMSG.MessageClass
350:        If UCase(strMessageClass) <> "IPM.NOTE" And InStr(UCase(strMessageClass), "IPM.NOTE") > 0 Then

360:            On Error Resume Next

                ' The save format follows two checkboxes and the body format. When message headers
                ' are discarded, only BodyFormat 3 gets a different code. Otherwise BodyFormat 3
                ' has its own code, and the remaining formats depend on whether e-mail addresses
                ' are discarded.
                Dim objMSGNote = Nothing

370:            objMSGNote = objMSG.GetDecryptedMessage

380:            If Not objMSGNote Is Nothing Then

390:                If objGlobalSettings.intDiscardMessageHeaders <> enCheckboxValues.csUnchecked Then
400:                    If objMSGNote.BodyFormat = 3 Then
410:                        objMSGNote.SaveAs(strMSGHTMLPath, 1026)
420:                    Else
430:                        objMSGNote.SaveAs(strMSGHTMLPath, 1028)
440:                    End If
450:                Else
460:                    If objMSGNote.BodyFormat = 3 Then
470:                        objMSGNote.SaveAs(strMSGHTMLPath, 1)
480:                    ElseIf objGlobalSettings.intDiscardEmailAddresses <> enCheckboxValues.csUnchecked Then
500:                        objMSGNote.SaveAs(strMSGHTMLPath, 1033)
510:                    Else
520:                        objMSGNote.SaveAs(strMSGHTMLPath, 1032)
540:                    End If
550:                End If

560:                objAttachments = objMSGNote.Attachments

570:                blnContainsMessage = True

580:                objMSGNote = Nothing

590:            End If


600:        Else

610:            If objGlobalSettings.intDiscardMessageHeaders <> enCheckboxValues.csUnchecked Then
620:                If objMSG.BodyFormat = 3 Then
630:                    objMSG.SaveAs(strMSGHTMLPath, 1026)
640:                Else
650:                    objMSG.SaveAs(strMSGHTMLPath, 1028)
660:                End If
670:            Else
680:                If objMSG.BodyFormat = 3 Then
690:                    objMSG.SaveAs(strMSGHTMLPath, 1)
700:                ElseIf objGlobalSettings.intDiscardEmailAddresses <> enCheckboxValues.csUnchecked Then
720:                    objMSG.SaveAs(strMSGHTMLPath, 1033)
730:                Else
740:                    objMSG.SaveAs(strMSGHTMLPath, 1032)
760:                End If
770:            End If

780:            objAttachments = objMSG.Attachments

790:        End If

800:        If Not objAttachments Is Nothing Then

810:            If objAttachments.Count > 0 Then

820:                If blnRootCall = False Then

830:                    strMSGHTMLName = mFileHandling.GetFileNameWithoutExtension(strMSGFile)
840:                    strMSGHTMLName = mFileHandling.GetFileName50characters(strMSGHTMLName) & ".msg"

880:                    strMSGOnlyName = strMSGHTMLName & " --- "

900:                End If

                    ' Attachments whose inline id is set and whose name looks like an image are
                    ' skipped entirely: they are not saved, counted or recursed into. Every other
                    ' attachment is saved under its prefixed name, and only a file that exists
                    ' afterwards is counted in both the caller's total and intAttachCount.
                    Dim objAttachment = Nothing

910:                For Each objAttachment In objAttachments

920:                    blnInlineImageAttachmentExists = False
930:                    strInlineImageCIDName = ""

940:                    strInlineImageCIDName = Trim(objAttachment.Fields(&H3712001E))
950:                    strAttachmentZipFile = ""
960:                    strAttachmentName = strMSGOnlyName & GetAttachmentFileName(objAttachment.FileName)

970:                    If strInlineImageCIDName <> "" And mFileHandling.IsImageFile(strAttachmentName) Then
980:                    Else
990:                        strAttachmentPath = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & strAttachmentName

1000:                       On Error Resume Next
1010:                       objAttachment.SaveAsFile(strAttachmentPath)

1020:                       If My.Computer.FileSystem.FileExists(strAttachmentPath) Then

1030:                           intAttachmentsCount = intAttachmentsCount + 1

1040:                           intAttachCount = intAttachCount + 1

1050:                           If intLocalPDFExportMode <> enPDFExportMode.Portfolio Then
1060:                               If intPDFType <> enPDFExportMode.MergeAll Then

1070:                                   objfileinfo = New cFileInfo

1080:                                   If IsZipFile(strAttachmentName) Then

1090:                                       If objGlobalSettings.intZIPChoice <> enCheckboxValues.csUnchecked Then
1100:                                           strActualOutputFolder = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GenerateGUID & "\"
1110:                                           strAttachmentZipFile = mFileHandling.fncClearEndSlash(mFileHandling.fncGetFolderPath(strMSGFile)) & "\" & mFileHandling.GetFileNameWithoutExtension(strAttachmentName) & ".pdf.tmp"
1120:                                       Else
1130:                                           strActualOutputFolder = strOutputFolder
1140:                                       End If

1150:                                       blnInlineImageAttachmentExists = True

1160:                                   ElseIf IsMsgFile(strAttachmentName) Or IsEmlFile(strAttachmentName) Then

1170:                                       strActualOutputFolder = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GenerateGUID & "\"
1180:                                       objfileinfo.IsMsgEml = True
1190:                                       blnInlineImageAttachmentExists = True

1200:                                   End If


1210:                                   If blnInlineImageAttachmentExists Then

1220:                                       objfileinfo.SourceFile = strAttachmentPath
1230:                                       If PDFParameters.dicFiles.ContainsKey(objfileinfo.SourceFile) = False Then PDFParameters.dicFiles.Add(objfileinfo.SourceFile, objfileinfo)

1240:                                       If Not My.Computer.FileSystem.DirectoryExists(strActualOutputFolder) Then
                                                ' A nested zip gets a GUID subfolder, and an
                                                ' OutputFile "<attachment name>.pdf.tmp" in the
                                                ' .msg's folder, only when the ZIP choice is set;
                                                ' otherwise it unpacks into strOutputFolder. Msg and
                                                ' eml attachments always get a GUID subfolder and
                                                ' are marked IsMsgEml. The record is added to
                                                ' PDFParameters.dicFiles under the saved attachment
                                                ' path only if that key is new. For msg and eml,
                                                ' SourceFile is then replaced by the returned HTML
                                                ' path, and AttachmentsFolder is cleared when the
                                                ' MSG choice is EMLHTML.
                                                My.Computer.FileSystem.CreateDirectory(strActualOutputFolder)
                                            End If

1250:                                       strAttacmentsFolderAtMSG = ExtractFilesFromMsgEmlZipAttachment(strAttachmentName, strAttachmentPath, strActualOutputFolder, intPDFType:=intPDFType, blnInnerChildFile:=True, ParentRelativeFolderPath:="")

1260:                                       If My.Computer.FileSystem.DirectoryExists(strActualOutputFolder) Then
1270:                                           objfileinfo.AttachmentsFolder = strActualOutputFolder
1280:                                       End If

1290:                                       If objfileinfo.IsMsgEml Then

1300:                                           objfileinfo.SourceFile = strAttacmentsFolderAtMSG
1310:                                           If objGlobalSettings.intMSGChoice = enMsgEmlOutputType.EMLHTML Then objfileinfo.AttachmentsFolder = ""
1340:                                       Else
1350:                                           objfileinfo.OutputFile = strAttachmentZipFile
1360:                                       End If

1370:                                   End If

1380:                               Else
1390:                                   ExtractFilesFromMsgEmlZipAttachment(strAttachmentName, strAttachmentPath, strOutputFolder, intPDFType:=intPDFType, blnInnerChildFile:=True, ParentRelativeFolderPath:="")
1400:                               End If
1410:                           End If
1420:                       End If
1430:                   End If

1440:                   ReleaseCOM(objAttachment, True)

1450:                   Err.Clear()

1460:               Next

1470:           End If

1480:           ReleaseCOM(objAttachments, True)
1490:           objAttachments = Nothing

1500:       End If

1510:       ReleaseCOM(objMSG, True)
1520:       objMSG = Nothing

1530:       Err.Clear()

1540:       GoTo CommonExit

        End If

Lretry_OutLookError:
1550:   intTries = intTries + 1
1560:   If InStr(UCase(Err.Description), "STG_E_SHAREVIOLATION") > 0 And intTries < 2 Then
1570:       Err.Clear()
1580:       Dim strTempFilesPath As String = fncClearEndSlash(strOutputFolder) & "\MSG"
1590:       If Not My.Computer.FileSystem.DirectoryExists(strTempFilesPath) Then
                My.Computer.FileSystem.CreateDirectory(strTempFilesPath)
            End If
1600:       strTempFilesPath = fncClearEndSlash(strTempFilesPath) & "\" & fncGetFileName(strMSGFile)
1610:       My.Computer.FileSystem.CopyFile(strMSGFile, strTempFilesPath)
1620:       strMSGFile = strTempFilesPath
1630:       GoTo Lretry
        Else
            GoTo CommonExit
1640:   End If

' From here on, strMSGFile may point at the retry copy, in which case blnDeleteParentFile deletes
' that copy rather than the file the caller passed in.
CommonExit:

1650:   Err.Clear()

1670:   If blnDeleteParentFile Then
1680:       On Error Resume Next
1690:       My.Computer.FileSystem.DeleteFile(strMSGFile)
1700:       Err.Clear()
1710:   End If

1720:   If intAttachCount = 0 Then strOutputFolder = ""

1750:   Return strMSGHTMLPath

1760:   Exit Function

' Logs errors raised while On Error GoTo L4 is active, which covers setup and StartRdoSession
' only.
L4:

1770:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.ExtractMSGFile")
1780:   Err.Clear()

    End Function

    ''' <summary>
    ''' Same conversion as ExtractMSGFile, with two differences. First, when blnDeleteParentFile is
    ''' set and the .msg lies under the temp path, it is moved into "&lt;output&gt;\MSGTemp" and
    ''' processed from there. Second, outside Portfolio mode every saved attachment is passed
    ''' straight to ExtractFilesFromMsgEmlZipAttachment3 into strOutputFolder, with no GUID
    ''' subfolders, no MergeAll distinction and no PDFParameters.dicFiles record.
    ''' </summary>
    Public Function ExtractMSGFile3(ByVal strMSGFile As String, ByRef strOutputFolder As String,
                                   Optional ByVal intPDFType As enPDFExportMode = enPDFExportMode.None,
                                   Optional ByVal blnDeleteParentFile As Boolean = False,
                                   Optional ByRef intAttachmentsCount As Integer = 0,
                                   Optional intLocalPDFExportMode As enPDFExportMode = enPDFExportMode.None,
                                   Optional blnRootCall As Boolean = False) As String

10:     On Error GoTo L4

20:     Dim objAttachments = Nothing
30:     Dim strAttachmentName As String = ""
40:     Dim strAttachmentPath As String = ""
50:     Dim blnSaved As Boolean = False
60:     Dim strAttachmentsExtn As String = ""
70:     Dim strAttachmentsName As String = ""
80:     Dim strMSGHTMLPath As String = ""
90:     Dim strExtractedMSGFolder As String = "'"
100:    Dim intTries As Integer = 0
110:    Dim intAttachCount As Integer = 0
120:    Dim strMSGOnlyName As String = ""
130:    Dim strMSGHTMLName As String = ""
140:    Dim strMSGOnlyExtn As String = ""
        Dim blnInlineImageAttachmentExists As Boolean
150:    Dim strInlineImageCIDName As String = ""
160:    Dim objMSG = Nothing
170:    Dim blnInvalidMSGType As Boolean = False
180:    Dim strMSGContentText As String = ""
190:    Dim strAttachmentFile As String = ""
200:    Dim strAttachmentSubFolder As String = ""
210:    Dim strAttachmentContainerFolder As String = ""
220:    Dim objfileinfo As New cFileInfo()
230:    Dim strAttachmentZipFile As String = ""
240:    Dim strAttacmentsFolderAtMSG As String = ""
250:    Dim strActualOutputFolder As String = ""
260:    Dim blnContainsMessage As Boolean = False

270:    Dim blnRSOpened As Boolean = False
        ' The temp-path test is a case-insensitive substring match of fncGetTempPath within the
        ' file path. The move overwrites a file of the same name in MSGTemp. strMSGFile switches
        ' to the moved file only when the move succeeded, so the later delete removes whichever
        ' file is current.
        If Not StartRdoSession(blnRSOpened) Then Exit Function

280:    If blnDeleteParentFile Then

290:        Dim strTempFolder As String = mFileHandling.fncGetTempPath
300:        If InStr(LCase(strMSGFile), LCase(strTempFolder)) > 0 Then
310:            Dim strTempFolder2 As String = ""
320:            Dim strTempFile2 As String = ""
330:            strTempFolder2 = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & "MSGTemp"
340:            If Not My.Computer.FileSystem.DirectoryExists(strTempFolder2) = True Then
350:                My.Computer.FileSystem.CreateDirectory(strTempFolder2)
360:            End If
370:            If My.Computer.FileSystem.DirectoryExists(strTempFolder2) = True Then
380:                strTempFile2 = fncClearEndSlash(strTempFolder2) & "\" & mFileHandling.fncGetFileName(strMSGFile)
390:                On Error Resume Next
400:                My.Computer.FileSystem.MoveFile(strMSGFile, strTempFile2, True)
410:                If Err.Number = 0 Then strMSGFile = strTempFile2
440:                Err.Clear()
450:            End If
460:        End If

470:    End If

Lretry:
480:    intAttachCount = 0
490:    On Error Resume Next
500:    objMSG = mRedemption.objRdoSession.GetMessageFromMsgFile(strMSGFile)

510:    If objMSG IsNot Nothing Then

520:        If blnRootCall Then
530:            strAttachmentContainerFolder = GetParentFolderFromChildFolderPath(strOutputFolder)
540:            strMSGHTMLPath = mFileHandling.fncClearEndSlash(strAttachmentContainerFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strMSGFile) & CONST_MSG_EXTENSION
550:        Else
560:            strMSGHTMLPath = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GetFileNameWithoutExtension(strMSGFile) & CONST_MSG_EXTENSION
570:        End If

            Dim strMessageClass As String

580:        strMessageClass = objMSG.MessageClass
590:        If UCase(strMessageClass) <> "IPM.NOTE" And InStr(UCase(strMessageClass), "IPM.NOTE") > 0 Then
600:            On Error Resume Next
                Dim objMSGNote = Nothing

610:            objMSGNote = objMSG.GetDecryptedMessage


620:            If Not objMSGNote Is Nothing Then
630:                If objGlobalSettings.intDiscardMessageHeaders <> enCheckboxValues.csUnchecked Then
640:                    If objMSGNote.BodyFormat = 3 Then
650:                        objMSGNote.SaveAs(strMSGHTMLPath, 1026)
660:                    Else
670:                        objMSGNote.SaveAs(strMSGHTMLPath, 1028)
680:                    End If
690:                Else
700:                    If objMSGNote.BodyFormat = 3 Then
710:                        objMSGNote.SaveAs(strMSGHTMLPath, 1)
720:                    ElseIf objGlobalSettings.intDiscardEmailAddresses <> enCheckboxValues.csUnchecked Then
740:                        objMSGNote.SaveAs(strMSGHTMLPath, 1033)
750:                    Else
760:                        objMSGNote.SaveAs(strMSGHTMLPath, 1032)
780:                    End If
790:                End If

800:                objAttachments = objMSGNote.Attachments

810:                blnContainsMessage = True

820:                objMSGNote = Nothing

830:            End If


840:        Else

850:            If objGlobalSettings.intDiscardMessageHeaders <> enCheckboxValues.csUnchecked Then
860:                If objMSG.BodyFormat = 3 Then
870:                    objMSG.SaveAs(strMSGHTMLPath, 1026)
880:                Else
890:                    objMSG.SaveAs(strMSGHTMLPath, 1028)
900:                End If
910:            Else
920:                If objMSG.BodyFormat = 3 Then
930:                    objMSG.SaveAs(strMSGHTMLPath, 1)
940:                ElseIf objGlobalSettings.intDiscardEmailAddresses <> enCheckboxValues.csUnchecked Then
960:                    objMSG.SaveAs(strMSGHTMLPath, 1033)
970:                Else
980:                    objMSG.SaveAs(strMSGHTMLPath, 1032)
1000:               End If
1010:           End If

1020:           objAttachments = objMSG.Attachments

1030:       End If

1040:       If Not objAttachments Is Nothing Then

1050:           If objAttachments.Count > 0 Then

1060:               If blnRootCall = False Then

1070:                   strMSGHTMLName = mFileHandling.GetFileNameWithoutExtension(strMSGFile)
1080:                   strMSGHTMLName = mFileHandling.GetFileName50characters(strMSGHTMLName) & ".msg"

1090:                   strMSGOnlyName = strMSGHTMLName & " --- "

1100:               End If

                    ' Inline images are skipped as in ExtractMSGFile; each other saved file is
                    ' counted and dispatched.
                    Dim objAttachment = Nothing

1110:               For Each objAttachment In objAttachments

1120:                   blnInlineImageAttachmentExists = False
1130:                   strInlineImageCIDName = ""

1140:                   strInlineImageCIDName = Trim(objAttachment.Fields(&H3712001E))
1150:                   strAttachmentZipFile = ""
1160:                   strAttachmentName = strMSGOnlyName & GetAttachmentFileName(objAttachment.FileName)

1170:                   If strInlineImageCIDName <> "" And mFileHandling.IsImageFile(strAttachmentName) Then
1180:                   Else
1190:                       strAttachmentPath = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & strAttachmentName

1200:                       On Error Resume Next

1210:                       objAttachment.SaveAsFile(strAttachmentPath)

1220:                       If My.Computer.FileSystem.FileExists(strAttachmentPath) Then

1230:                           intAttachmentsCount = intAttachmentsCount + 1

1240:                           intAttachCount = intAttachCount + 1

1250:                           If intLocalPDFExportMode <> enPDFExportMode.Portfolio Then

1260:                               ExtractFilesFromMsgEmlZipAttachment3(strAttachmentName, strAttachmentPath, strOutputFolder, intPDFType:=intPDFType)

1270:                           End If
1280:                       End If
1290:                   End If

1300:                   ReleaseCOM(objAttachment, True)

1310:                   Err.Clear()

1320:               Next

1330:           End If

1340:           ReleaseCOM(objAttachments, True)
1350:           objAttachments = Nothing

1360:       End If

1370:       ReleaseCOM(objMSG, True)
1380:       objMSG = Nothing

1390:       Err.Clear()

1400:       GoTo CommonExit

        End If

' Allows one retry on a share violation by copying the current file into "<output>\MSG";
' CommonExit later deletes that copy when blnDeleteParentFile is set.
Lretry_OutLookError:
1410:   intTries = intTries + 1
1420:   If InStr(UCase(Err.Description), "STG_E_SHAREVIOLATION") > 0 And intTries < 2 Then
1430:       Err.Clear()
1440:       Dim strTempFilesPath As String = fncClearEndSlash(strOutputFolder) & "\MSG"
1450:       If Not My.Computer.FileSystem.DirectoryExists(strTempFilesPath) Then
                My.Computer.FileSystem.CreateDirectory(strTempFilesPath)
            End If
1460:       strTempFilesPath = fncClearEndSlash(strTempFilesPath) & "\" & fncGetFileName(strMSGFile)
1470:       My.Computer.FileSystem.CopyFile(strMSGFile, strTempFilesPath)
1480:       strMSGFile = strTempFilesPath
1490:       GoTo Lretry
        Else
            GoTo CommonExit
1500:   End If

' strOutputFolder is cleared for the caller when the last attempt saved no attachment.
CommonExit:

1510:   Err.Clear()

1530:   If blnDeleteParentFile Then
1540:       On Error Resume Next
1550:       My.Computer.FileSystem.DeleteFile(strMSGFile)
1560:       Err.Clear()
1570:   End If

1580:   If intAttachCount = 0 Then strOutputFolder = ""

1610:   Return strMSGHTMLPath

1620:   Exit Function

L4:

1630:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.ExtractMSGFile")
1640:   Err.Clear()

    End Function


    ''' <summary>
    ''' Unpacks every entry of a zip archive flat into strOutputFolder, overwriting existing files,
    ''' so entries from different archive folders that share a name leave only the last one on disk.
    ''' In MergeAll mode each name gets the prefix "&lt;zip base&gt;.zip --- ", so entry "a.pdf"
    ''' from "Docs.zip" becomes "Docs.zip --- a.pdf". Each extracted file gets a cFileInfo record,
    ''' which is added to PDFParameters.dicFiles only when blnInnerChildFile is False. The source
    ''' archive is deleted afterwards when blnDeleteParentFile is set.
    ''' </summary>
    Public Sub ExtractZipFile(ByVal strZipFile As String, ByVal strOutputFolder As String,
                                  Optional ByVal intPDFType As enPDFExportMode = enPDFExportMode.None,
                                  Optional ByVal blnDeleteParentFile As Boolean = False,
                                  Optional ByVal intLocalPDFExportMode As enPDFExportMode = enPDFExportMode.None,
                                  Optional ByVal blnInnerChildFile As Boolean = False,
                                  Optional ByVal ParentRelativeFolderPath As String = "")

10:     On Error GoTo L0

        ' In IndividualPDF and None modes, OutputFile is the caller's ParentRelativeFolderPath
        ' when one is given, and otherwise the folder part of the entry's full name from
        ' fncGetFolderPathForwardSlash.
        Dim strAttacmentsExtractFile As String = ""
20:     Dim strAttacmentExtractFile As String = ""
30:     Dim strExtractedFileName As String = ""
        ' Entries whose extracted name is empty, such as folder entries when no prefix is used,
        ' are skipped.
        Dim strAttacmentsFolder As String = ""
        Dim objfileinfo As cFileInfo
        Dim strAttachmentZipFolder As String = ""
        Dim strAttachmentFolder As String = ""
        Dim blnLoopCallToMsgEml As Boolean = False

40:     Dim strAttPrefix As String = ""

50:     If intPDFType = enPDFExportMode.MergeAll Then

60:         strAttPrefix = mFileHandling.GetFileNameWithoutExtension(strZipFile)

70:         If strAttPrefix <> "" Then
80:             strAttPrefix = mFileHandling.GetFileName50characters(strAttPrefix) & ".zip"
90:             strAttPrefix = strAttPrefix & " --- "
100:        End If

110:    Else

120:        strAttPrefix = ""

130:    End If

150:    Dim strRelativeFolderPath As String = ""

160:    Dim strAttacmentMsgEmlFilesFolder As String = ""

170:    Dim blnIsExtentionMsgEml As Boolean = False

180:    Dim strParentZipFileRelativeFolderPath As String = ""

200:    Using zip As System.IO.Compression.ZipArchive = System.IO.Compression.ZipFile.OpenRead(strZipFile)

210:        For Each entry As System.IO.Compression.ZipArchiveEntry In zip.Entries
220:            strAttachmentFolder = ""
230:            strRelativeFolderPath = ""
240:            blnIsExtentionMsgEml = False
250:            strParentZipFileRelativeFolderPath = mFileHandling.fncGetFolderPathForwardSlash(entry.FullName)

260:            strExtractedFileName = strAttPrefix & entry.Name

270:            If strExtractedFileName <> "" Then

280:                strAttacmentExtractFile = Path.Combine(strOutputFolder, strExtractedFileName)

290:                entry.ExtractToFile(strAttacmentExtractFile, True)

300:                If My.Computer.FileSystem.FileExists(strAttacmentExtractFile) Then

310:                    objfileinfo = New cFileInfo

320:                    objfileinfo.SourceFile = strAttacmentExtractFile

330:                    If intPDFType = enPDFExportMode.IndividualPDF Or intPDFType = enPDFExportMode.None Then
340:                        If ParentRelativeFolderPath <> "" Then
350:                            objfileinfo.OutputFile = ParentRelativeFolderPath
360:                        Else
370:                            objfileinfo.OutputFile = strParentZipFileRelativeFolderPath
380:                        End If
390:                    End If

400:                    If blnInnerChildFile = False Then
410:                        If PDFParameters.dicFiles.ContainsKey(objfileinfo.SourceFile) = False Then PDFParameters.dicFiles.Add(objfileinfo.SourceFile, objfileinfo)
420:                    End If

430:                    If intLocalPDFExportMode <> enPDFExportMode.Portfolio Then
440:                        If intPDFType <> enPDFExportMode.MergeAll Then

450:                            If IsZipFile(strExtractedFileName) Then
460:                                strAttachmentFolder = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GenerateGUID & "\"
470:                                blnIsExtentionMsgEml = True
480:                            ElseIf IsMsgFile(strExtractedFileName) Or IsEmlFile(strExtractedFileName) Then
490:                                strAttachmentFolder = mFileHandling.fncClearEndSlash(strOutputFolder) & "\" & mFileHandling.GenerateGUID & "\"
500:                                objfileinfo.IsMsgEml = True
510:                                blnIsExtentionMsgEml = True
520:                            End If

530:                            If blnIsExtentionMsgEml Then

540:                                If My.Computer.FileSystem.DirectoryExists(strAttachmentFolder) = False Then
                                        ' Outside Portfolio and MergeAll modes, nested zip, msg
                                        ' and eml entries are extracted recursively into a GUID
                                        ' subfolder. For a nested msg or eml, the record's
                                        ' SourceFile becomes the HTML path returned by the
                                        ' dispatcher, and its OutputFile becomes "<zip
                                        ' folder>\<entry base>.pdf.tmp". For a nested zip, that
                                        ' .pdf.tmp output is set only when the ZIP choice is on.
                                        ' AttachmentsFolder is the GUID folder if it exists
                                        ' afterwards, but is cleared for msg and eml when the MSG
                                        ' choice is EMLHTML. In MergeAll mode, each entry is
                                        ' instead dispatched into strOutputFolder itself.
                                        My.Computer.FileSystem.CreateDirectory(strAttachmentFolder)
                                    End If

550:                                strAttacmentsFolder = ExtractFilesFromMsgEmlZipAttachment(strExtractedFileName, strAttacmentExtractFile, strAttachmentFolder, intPDFType:=intPDFType, blnInnerChildFile:=True, ParentRelativeFolderPath:=strParentZipFileRelativeFolderPath)

560:                                If My.Computer.FileSystem.DirectoryExists(strAttachmentFolder) Then
570:                                    objfileinfo.AttachmentsFolder = strAttachmentFolder
580:                                End If

590:                                If objfileinfo.IsMsgEml Then
600:                                    strRelativeFolderPath = mFileHandling.fncClearEndSlash(mFileHandling.fncGetFolderPath(strZipFile)) & "\" & mFileHandling.GetFileNameWithoutExtension(entry.Name) & ".pdf.tmp"
610:                                    objfileinfo.SourceFile = strAttacmentsFolder
620:                                    objfileinfo.OutputFile = strRelativeFolderPath
630:                                    If objGlobalSettings.intMSGChoice = enMsgEmlOutputType.EMLHTML Then objfileinfo.AttachmentsFolder = ""
660:                                Else
670:                                    If objGlobalSettings.intZIPChoice <> enCheckboxValues.csUnchecked Then
680:                                        strRelativeFolderPath = mFileHandling.fncClearEndSlash(mFileHandling.fncGetFolderPath(strZipFile)) & "\" & mFileHandling.GetFileNameWithoutExtension(strExtractedFileName) & ".pdf.tmp"
690:                                        objfileinfo.OutputFile = strRelativeFolderPath
700:                                    End If
710:                                End If

720:                            End If
730:                        Else


740:                            ExtractFilesFromMsgEmlZipAttachment(strExtractedFileName, strAttacmentExtractFile, strOutputFolder, intPDFType:=intPDFType, blnInnerChildFile:=True, ParentRelativeFolderPath:="")

750:                        End If
760:                    End If

770:                End If

780:            End If
790:        Next
800:    End Using


810:    If blnDeleteParentFile Then
820:        On Error Resume Next
830:        My.Computer.FileSystem.DeleteFile(strZipFile)
840:        Err.Clear()
850:    End If


860:    Exit Sub

' Error 5 ends the routine silently without deleting the archive; any other error is logged
' together with the current attachment folder.
L0:
870:    If Err.Number = 5 Then
880:        Err.Clear()
890:        Exit Sub
900:    Else
910:        subGlobalErrorHandler(Err.Description & vbCrLf & "strAttacmentsFolder=" & strAttachmentFolder, Err.Number, Erl, "DocumentProcess.ExtractZipFile")
920:    End If
930:    Err.Clear()


    End Sub

    ''' <summary>
    ''' Unpacks every entry flat into strOutputFolder and, outside Portfolio mode, hands each
    ''' extracted file to ExtractFilesFromMsgEmlZipAttachment3, which recurses into nested msg, eml
    ''' and zip files in the same folder. In MergeAll mode only names whose extension
    ''' IsFileExtensionSupported accepts get the "&lt;zip base&gt;.zip --- " prefix; other entries
    ''' keep their own name.
    ''' </summary>
    Public Sub ExtractZipFile3(ByVal strZipFile As String, ByVal strOutputFolder As String,
                                  Optional ByVal intPDFType As enPDFExportMode = enPDFExportMode.None,
                                  Optional ByVal blnDeleteParentFile As Boolean = False,
                                  Optional ByVal intLocalPDFExportMode As enPDFExportMode = enPDFExportMode.None)

10:     On Error GoTo L0

        Dim strMSGHTMLReturnPath As String = ""
        Dim strAttacmentsExtractFile As String = ""
20:     Dim strAttacmentExtractFile As String = ""
30:     Dim strExtractedFileName As String = ""
        Dim strAttacmentsFolder As String = ""

40:     Dim strAttPrefix As String = ""

50:     If intPDFType = enPDFExportMode.MergeAll Then

60:         strAttPrefix = mFileHandling.GetFileNameWithoutExtension(strZipFile)

70:         If strAttPrefix <> "" Then
80:             strAttPrefix = mFileHandling.GetFileName50characters(strAttPrefix) & ".zip"
90:             strAttPrefix = strAttPrefix & " --- "
100:        End If

110:    Else

120:        strAttPrefix = ""

130:    End If

140:    Using objZip As System.IO.Compression.ZipArchive = System.IO.Compression.ZipFile.OpenRead(strZipFile)

150:        For Each objEntry As System.IO.Compression.ZipArchiveEntry In objZip.Entries

                If mFileExtension.IsFileExtensionSupported(objEntry.Name) Then
160:                strExtractedFileName = strAttPrefix & objEntry.Name
                Else
1601:               strExtractedFileName = objEntry.Name
                End If

170:            If strExtractedFileName <> "" Then

180:                strAttacmentExtractFile = Path.Combine(strOutputFolder, strExtractedFileName)

190:                objEntry.ExtractToFile(strAttacmentExtractFile, True)

200:                If My.Computer.FileSystem.FileExists(strAttacmentExtractFile) Then
                        If intLocalPDFExportMode <> enPDFExportMode.Portfolio Then
210:                        ExtractFilesFromMsgEmlZipAttachment3(strExtractedFileName, strAttacmentExtractFile, strOutputFolder, intPDFType:=intPDFType)
                        End If
220:                End If

230:            End If
240:        Next

250:    End Using

260:    If blnDeleteParentFile Then
270:        On Error Resume Next
280:        My.Computer.FileSystem.DeleteFile(strZipFile)
290:        Err.Clear()
300:    End If


310:    Exit Sub


L0:
        ' All errors are logged here, including a failure to open the archive, and the source file
        ' is then left in place.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.ExtractZipFile3")
330:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Strips any folder part from an attachment file name, treating / and \ alike. Example:
    ''' "dir/sub\a.txt" is searched as "dir\sub\a.txt", the last backslash is at position 8, and Mid
    ''' from 9 of the original gives "a.txt". A name without separators is returned whole, and "."
    ''' or ".." become an empty string.
    ''' </summary>
    Private Function GetAttachmentFileName(ByVal strFileName As String) As String

        Dim strName As String = Mid(strFileName, InStrRev(Replace(strFileName, "/", "\"), "\") + 1)

        If strName = "." Or strName = ".." Then strName = ""

        Return strName

    End Function

    ''' <summary>
    ''' Case-insensitive test of the extension returned by GetExtensionNameWithoutDotFromFileName,
    ''' so "Mail.MSG" counts as a .msg file.
    ''' </summary>
    Public Function IsMsgFile(ByVal strFile As String) As Boolean

        Dim strExtn As String = mFileHandling.GetExtensionNameWithoutDotFromFileName(strFile)

        Select Case LCase(strExtn)
            Case "msg"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' True when the name ends with " -.htm", the suffix that ExtractMSGFile gives its HTML output.
    ''' </summary>
    Public Function IsOriginalMsgFile(ByVal strFile As String) As Boolean

        IsOriginalMsgFile = False

        If CONST_MSG_EXTENSION = Right(strFile, Len(LCase(CONST_MSG_EXTENSION))) Then
            IsOriginalMsgFile = True
        End If

    End Function

    ''' <summary>
    ''' Maps an HTML name back to its .msg name, so "C:\o\Note -.htm" becomes "C:\o\Note.msg". Every
    ''' occurrence of the suffix is removed, and a name without the suffix simply gains ".msg".
    ''' </summary>
    Public Function GetMSGFileNameFromHTM(ByVal strFile As String) As String

        GetMSGFileNameFromHTM = ""
        GetMSGFileNameFromHTM = Replace(strFile, CONST_MSG_EXTENSION, "") & ".msg"

    End Function

    ''' <summary>
    ''' Mirror of GetMSGFileNameFromHTM for eml output, so "C:\o\Note _.htm" becomes
    ''' "C:\o\Note.eml".
    ''' </summary>
    Public Function GetEMLFileNameFromHTM(ByVal strFile As String) As String

        GetEMLFileNameFromHTM = ""
        GetEMLFileNameFromHTM = Replace(strFile, CONST_EML_EXTENSION, "") & ".eml"

    End Function

    ''' <summary>
    ''' True when the name ends with " _.htm", the suffix that ExtractEmlFile gives its HTML output.
    ''' </summary>
    Public Function IsOriginalEmlFile(ByVal strFile As String) As Boolean

        IsOriginalEmlFile = False

        If CONST_EML_EXTENSION = Right(strFile, Len(LCase(CONST_EML_EXTENSION))) Then
            IsOriginalEmlFile = True
        End If

    End Function


    ''' <summary>
    ''' Case-insensitive check for a "zip" extension.
    ''' </summary>
    Public Function IsZipFile(ByVal strFile As String) As Boolean

        Dim strExtn As String = mFileHandling.GetExtensionNameWithoutDotFromFileName(strFile)

        Select Case LCase(strExtn)
            Case "zip"
                IsZipFile = True
            Case Else
                IsZipFile = False
        End Select

    End Function

    ''' <summary>
    ''' Case-insensitive check for an "eml" extension.
    ''' </summary>
    Public Function IsEmlFile(ByVal strFile As String) As Boolean

        Dim strExtn As String = mFileHandling.GetExtensionNameWithoutDotFromFileName(strFile)

        Select Case LCase(strExtn)
            Case "eml"
                IsEmlFile = True
            Case Else
                IsEmlFile = False
        End Select

    End Function

    ''' <summary>
    ''' Returns True only when the late-bound item reports more than zero attachments; an item of
    ''' Nothing returns False.
    ''' </summary>
    Public Function hasAttachments(ByVal ouiItem As Object) As Boolean

10:     On Error GoTo L0

20:     If ouiItem Is Nothing Then Exit Function
30:     On Error Resume Next

40:     If ouiItem.Attachments.Count > 0 Then
50:         hasAttachments = True
60:     End If

70:     Exit Function
L0:

80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Main.hasAttachments")

    End Function

End Module
