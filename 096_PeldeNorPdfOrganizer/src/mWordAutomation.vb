' Converts documents to PDF by driving Word through late-bound COM, and adds small file and
' mail-item helpers. WordAppToPdf is the main path. It reuses the shared objWordApplication or
' starts one with GetWordObject, then opens the source file and shrinks oversized inline images
' with ReformatInlineShapes. It rewrites each section's page setup unless the file is .doc or
' .docx, then exports to the target path and closes the document. The Word instance stays open
' between conversions until ShutdownWord quits it. Page sizes come either from the explicit width
' and height arguments or from objGlobalSettings through GetWordDocumentPaperSize.
Imports System.IO

Module mWordAutomation

    ''' <summary>
    ''' Word instance shared by every conversion in this module. WordAppToPdf creates it on demand
    ''' and keeps it after each call, and drops it if setting Visible fails. ShutdownWord quits and
    ''' clears it.
    ''' </summary>
    Public objWordApplication As Object = Nothing

    ''' <summary>
    ''' Quits Word with argument 0, releases the COM reference and clears the shared field, so the
    ''' next WordAppToPdf call starts a new instance. Errors are swallowed, so it can be called when
    ''' Word was never started or has already exited.
    ''' </summary>
    Public Sub ShutdownWord()
10:     On Error Resume Next
20:     If Not objWordApplication Is Nothing Then
30:         objWordApplication.Quit(0)
40:         Call ReleaseCOM(objWordApplication, True)
50:         objWordApplication = Nothing
60:     End If
70:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Tries CreateObject with the versioned Word ProgIDs in descending order (17, 16, 15, 14, 12)
    ''' and then the unversioned one, stopping at the first that yields an object. Every failure is
    ''' cleared, so the result is Nothing only when all six attempts fail.
    ''' </summary>
    Public Function GetWordObject() As Object

10:     Dim objApp As Object

20:     On Error Resume Next

30:     objApp = CreateObject("Word.Application.17")
40:     Err.Clear()

50:     If objApp Is Nothing Then
60:         On Error Resume Next
70:         objApp = CreateObject("Word.Application.16")
80:         Err.Clear()

90:         If objApp Is Nothing Then

100:            On Error Resume Next
110:            objApp = CreateObject("Word.Application.15")
120:            Err.Clear()

130:            If objApp Is Nothing Then

140:                On Error Resume Next
150:                objApp = CreateObject("Word.Application.14")
160:                Err.Clear()

170:                If objApp Is Nothing Then

180:                    On Error Resume Next
190:                    objApp = CreateObject("Word.Application.12")
200:                    Err.Clear()

210:                    If objApp Is Nothing Then

220:                        On Error Resume Next
230:                        objApp = CreateObject("Word.Application")
240:                        Err.Clear()

250:                    End If

260:                End If

270:            End If

280:        End If

290:    End If

300:    Return objApp

ErrorTrap:

310:    Err.Clear()

320:    Exit Function

    End Function

    ''' <summary>
    ''' Walks every section, works out the printable area from its page setup, and shrinks each
    ''' inline shape that exceeds it, centring that shape's paragraph with no indents. Screen
    ''' updating is off during the loop. The GoTo trap covers only the first statements; from the
    ''' Resume Next onward a failing statement is skipped, so one bad shape does not stop the loop
    ''' and screen updating is still switched back on at the end.
    ''' </summary>
    Private Sub ReformatInlineShapes(ByRef ActiveDocument As Object)

10:     On Error GoTo ErrorTrap

        'Prevent Word from running the following code, which causes a lot of flickering in Word, when Word
        'runs in the foreground.

20:     objWordApplication.ScreenUpdating = False

30:     Dim objSections, objSection, objPageSetup As Object
40:     Dim objRange, objInlineShapes, objInlineShape As Object

50:     Dim dblPageWidth, dblPageHeight As Single
        Dim dblPageLeftMargin, dblPageRightMargin, dblPageTopMargin, dblPageBottomMargin, dblPageGutter As Single
        ' The printable width is the page width minus both side margins and the gutter, and the
        ' printable height is the page height minus top and bottom margins; e.g. 612 − 90 − 90 − 0
        ' = 432. With the aspect ratio locked, a 600 × 400 shape is set to width 432 and Word
        ' scales its height to 288. A shape that fails only the height test is still set to the
        ' full width first, then capped to the allowable height.
        Dim dblAllowabledPageWidth, dblAllowablePageHeight As Single

60:     objSections = Nothing
70:     objPageSetup = Nothing
80:     objRange = Nothing
90:     objInlineShapes = Nothing

        'Ensure new error trap, when changing to new object
100:    On Error Resume Next

        'Retrieve the number of sections in the document.

110:    With ActiveDocument
120:        objSections = .Sections

130:        For Each objSection In objSections

140:            objPageSetup = objSection.PageSetup

150:            With objPageSetup

160:                dblPageLeftMargin = CSng(.LeftMargin)
170:                dblPageRightMargin = CSng(.RightMargin)
180:                dblPageGutter = CSng(.Gutter)
190:                dblPageTopMargin = CSng(.TopMargin)
200:                dblPageBottomMargin = CSng(.BottomMargin)
210:                dblPageWidth = CSng(.PageWidth)
220:                dblPageHeight = CSng(.PageHeight)

230:            End With

240:            dblAllowabledPageWidth = dblPageWidth - dblPageLeftMargin - dblPageRightMargin - dblPageGutter
250:            dblAllowablePageHeight = dblPageHeight - dblPageTopMargin - dblPageBottomMargin

260:            objRange = objSection.Range
270:            objInlineShapes = objRange.InlineShapes

                'Continually resize inline shapes in document until they are at or smaller than page width/height
280:            For Each objInlineShape In objInlineShapes
290:                With objInlineShape
300:                    .LockAspectRatio = True
310:                    If .width > dblAllowabledPageWidth _
                        Or .Height > dblAllowablePageHeight Then

320:                        .Width = dblAllowabledPageWidth
330:                        If .Height > dblAllowablePageHeight Then .Height = dblAllowablePageHeight

340:                        With .Range.ParagraphFormat
350:                            .Alignment = 1 'Centre
360:                            .RightIndent = 0
370:                            .LeftIndent = 0
380:                        End With

390:                    End If
400:                End With
410:                Call ReleaseCOM(objInlineShape, True)
420:                objInlineShape = Nothing
430:            Next

440:            Call ReleaseCOM(objInlineShapes, True)
450:            objInlineShapes = Nothing

460:            Call ReleaseCOM(objRange, True)
470:            objRange = Nothing

480:            Call ReleaseCOM(objPageSetup, True)
490:            objPageSetup = Nothing

500:            Call ReleaseCOM(objSection, True)
510:            objSection = Nothing

520:        Next

530:        Call ReleaseCOM(objSections, True)
540:        objSections = Nothing

550:    End With

560:    Err.Clear()

        'Reinstate the screen updating ability so that user can see everything in Word work-space
570:    objWordApplication.ScreenUpdating = True

580:    Exit Sub

' Logs the error with its line number through subGlobalErrorHandler; only failures before the
' switch to Resume Next, essentially setting ScreenUpdating, reach this handler.
ErrorTrap:
590:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.ReformatInlineShapes")
600:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Point limits for the custom page sizing in WordAppToPdf: larger pages get half margins or
    ''' are clamped to these values.
    ''' </summary>
    Public CONST_POINTS_MAX_WIDTH As Single = 1580
    Public CONST_POINTS_MAX_HEIGHT As Single = 1008
    ''' <summary>
    ''' Full margin per side. WordAppToPdf adds it twice to the scaled content size, or uses the
    ''' half value on each side when the full-margin page would exceed the maximum.
    ''' </summary>
    Private CONST_POINTS_MARGIN As Single = 72
    Private CONST_POINTS_MARGIN_HALF As Single = 36
    ''' <summary>
    ''' Lower bounds applied to the full-margin page size before it is compared with the maxima;
    ''' e.g. a width argument of 100 gives 75 + 144 = 219, which is raised to 300.
    ''' </summary>
    Private CONST_POINTS_MIN_WIDTH As Single = 300
    Private CONST_POINTS_MIN_HEIGHT As Single = 300
    ''' <summary>
    ''' Paper-size code written to each section before WordAppToPdf sets explicit page dimensions.
    ''' </summary>
    Private CONST_PAPER_CUSTOM As Object = 41
    Private CONST_PAPER_LEGAL As Object = 4

    ''' <summary>
    ''' Converts strHTMLTempPath to a PDF at strOutputFile, after truncation and the overwrite
    ''' policy, and returns the path written. It returns Nothing when Word cannot be started or the
    ''' source file does not exist. On the normal path the document is closed and released, but
    ''' objWordApplication is left running for the next call.
    ''' </summary>
    Public Function WordAppToPdf(ByVal strHTMLTempPath As String, ByVal strOutputFile As String, Optional blnUseTempPDFExtension As Boolean = False, Optional IntPageWidth As Single = 0, Optional intPageHeight As Single = 0) As String

10:     On Error GoTo ErrorTrap

20:     Dim objDocument As Object = Nothing
30:     Dim objDocuments As Object = Nothing
40:     Dim objSections As Object = Nothing
50:     Dim objPageSetup As Object = Nothing

60:     Dim strExcelVersion As String
70:     Dim intExcelVersion As Integer

90:     Dim strTempPDFPath As String = strOutputFile
140:    Dim xlFixedFormatTypePortDocType As Integer = 7
        ' Paper size and orientation from objGlobalSettings. They are applied only to non-Word
        ' files given no explicit dimensions, and only when intOverwritePageSetup is non-zero.
        Dim intPageSize As Integer
        Dim intOrientation As Integer

150:    intPageSize = objGlobalSettings.intPaperSize
160:    intOrientation = objGlobalSettings.intPaperOrientation

        'Release the word object if it is instantiated
210:    If Not objWordApplication Is Nothing Then
220:        On Error Resume Next
230:        objWordApplication.Visible = False
240:        If Err.Number <> 0 Then
250:            objWordApplication = Nothing
260:            Err.Clear()
270:        End If
280:    End If
290:    On Error Resume Next
300:    If objWordApplication Is Nothing Then
310:        objWordApplication = GetWordObject()
320:    End If

330:    If objWordApplication Is Nothing Then
340:        On Error Resume Next
350:        objWordApplication = New Microsoft.Office.Interop.Word.Application
360:        If objWordApplication Is Nothing Then
370:            If InStr(Err.Description, "CLSID") > 0 And InStr(Err.Description, "Win32") > 0 Then
380:                If My.Computer.FileSystem.FileExists("C:\Program") Then
390:                    MsgBox("The C:\PROGRAM file is conflicting with the working of this PDF plug-in." & vbNewLine & vbNewLine & _
                                "Please rename or delete the C:\PROGRAM file and try again.", vbInformation)
400:                End If
410:            End If
420:            Err.Clear()
430:            Exit Function
440:        End If
450:    End If

460:    On Error GoTo ErrorTrap

470:    strExcelVersion = objWordApplication.Version
480:    intExcelVersion = CInt(Mid(strExcelVersion, 1, InStr(strExcelVersion, ".") - 1))

        ' Full-margin and half-margin candidate page sizes in points, built from the width and
        ' height arguments scaled by 0.75.
        Dim sngPageWidth, sngPageHeight, sngAdjustedPageWidth, sngAdjustedPageHeight As Single
490:    Dim blnIsDocXFile As Boolean = False
500:    Dim strFileExtension As String = ""

        'SET EXTENSION FOR .DOC and .DOCX FILES
510:    strFileExtension = LCase(mFileHandling.GetExtensionNameWithoutDotFromFileName(strHTMLTempPath))
520:    Select Case strFileExtension
            ' Word's own formats keep their page setup: blnIsDocXFile skips only the page
            ' resizing, while inline image shrinking still runs for them.
            Case "doc", "docx"
530:            blnIsDocXFile = True
540:    End Select

        'OPEN THE DOCX FILE
550:    If Not My.Computer.FileSystem.FileExists(strHTMLTempPath) Then GoTo FileNotFound

560:    On Error Resume Next
570:    objDocuments = objWordApplication.Documents
580:    If objDocuments Is Nothing = False Then
590:        objDocument = objDocuments.Open(strHTMLTempPath, False)
600:    End If
610:    Err.Clear()
620:    If objDocument Is Nothing = False Then

            'RESIZE INLINE IMAGES TO FIT THE PAGE
630:        Call ReformatInlineShapes(objDocument)

            'RESET PAGE SIZE FOR NON DOCX FILES
640:        If blnIsDocXFile = False Then

650:            objSections = objDocument.Sections

660:            If (IntPageWidth <> 0 And intPageHeight <> 0) Then

                    ' Each section gets a custom size derived from the arguments. Worked widths,
                    ' with full margins 2 × 72 and half margins 2 × 36: 800 gives 600 + 144 = 744,
                    ' which fits, so margins are 72. 2000 gives 1644, which is too wide, but 1500
                    ' + 72 = 1572 fits, so margins are 36. 2200 gives 1722 even with half margins,
                    ' so the width is 1580 with margins 36. Height follows the same rule against
                    ' 1008.
                    Dim objSession As Object

670:                For Each objSession In objSections

680:                    sngPageWidth = CSng(IntPageWidth * 0.75 + CONST_POINTS_MARGIN + CONST_POINTS_MARGIN)
690:                    sngPageHeight = CSng(intPageHeight * 0.75 + CONST_POINTS_MARGIN + CONST_POINTS_MARGIN)
700:                    If sngPageHeight < CONST_POINTS_MIN_HEIGHT Then
710:                        sngPageHeight = CONST_POINTS_MIN_HEIGHT
720:                    End If
730:                    If sngPageWidth < CONST_POINTS_MIN_WIDTH Then
740:                        sngPageWidth = CONST_POINTS_MIN_WIDTH
750:                    End If

760:                    objPageSetup = objSession.PageSetup

770:                    objPageSetup.PaperSize = CONST_PAPER_CUSTOM

780:                    sngAdjustedPageWidth = CSng(IntPageWidth * 0.75 + CONST_POINTS_MARGIN)
                        ' The adjusted size adds only one full margin, which equals the two half
                        ' margins used with it, so the content area matches the full-margin case.
                        sngAdjustedPageHeight = CSng(intPageHeight * 0.75 + CONST_POINTS_MARGIN)

790:                    If sngPageWidth <= CONST_POINTS_MAX_WIDTH Then

800:                        objPageSetup.LeftMargin = CONST_POINTS_MARGIN
810:                        objPageSetup.RightMargin = CONST_POINTS_MARGIN
820:                        objPageSetup.PageWidth = sngPageWidth

830:                    ElseIf sngAdjustedPageWidth <= CONST_POINTS_MAX_WIDTH Then

840:                        objPageSetup.LeftMargin = CONST_POINTS_MARGIN_HALF
850:                        objPageSetup.RightMargin = CONST_POINTS_MARGIN_HALF
860:                        objPageSetup.PageWidth = sngAdjustedPageWidth

870:                    Else

880:                        objPageSetup.LeftMargin = CONST_POINTS_MARGIN_HALF
890:                        objPageSetup.RightMargin = CONST_POINTS_MARGIN_HALF
900:                        objPageSetup.PageWidth = CONST_POINTS_MAX_WIDTH

910:                    End If

920:                    If sngPageHeight <= CONST_POINTS_MAX_HEIGHT Then

930:                        objPageSetup.TopMargin = CONST_POINTS_MARGIN
940:                        objPageSetup.BottomMargin = CONST_POINTS_MARGIN
950:                        objPageSetup.PageHeight = sngPageHeight

960:                    ElseIf sngAdjustedPageHeight <= CONST_POINTS_MAX_HEIGHT Then

970:                        objPageSetup.TopMargin = CONST_POINTS_MARGIN_HALF
980:                        objPageSetup.BottomMargin = CONST_POINTS_MARGIN_HALF
990:                        objPageSetup.PageHeight = sngAdjustedPageHeight

1000:                   Else

1010:                       objPageSetup.TopMargin = CONST_POINTS_MARGIN_HALF
1020:                       objPageSetup.BottomMargin = CONST_POINTS_MARGIN_HALF
1030:                       objPageSetup.PageHeight = CONST_POINTS_MAX_HEIGHT

1040:                   End If

1050:                   Call ReleaseCOM(objPageSetup, True)
1060:                   objPageSetup = Nothing

1070:                   Call ReleaseCOM(objSession, True)
1080:                   objSession = Nothing

1090:               Next

1100:           Else

1110:               If objGlobalSettings.intOverwritePageSetup <> 0 Then

                        ' With no dimensions given and the setting enabled, every section gets the
                        ' configured paper size, mapped to a Word code by
                        ' GetWordDocumentPaperSize, and the configured orientation. Otherwise the
                        ' file keeps its own page setup.
                        Dim objSession
1120:                   objSession = Nothing

1130:                   For Each objSession In objSections
1140:                       objPageSetup = objSession.PageSetup
1150:                       objPageSetup.PaperSize = GetWordDocumentPaperSize(intPageSize)
1160:                       objPageSetup.Orientation = intOrientation

1170:                       Call ReleaseCOM(objPageSetup, True)
1180:                       objPageSetup = Nothing

1190:                       Call ReleaseCOM(objSession, True)
1200:                       objSession = Nothing
1210:                   Next

1220:               End If

1230:           End If

1240:           Call ReleaseCOM(objSections, True)
1250:           objSections = Nothing
1260:       End If

' Re-entry point for the 9105 branch after it shortens strOutputFile. The target path is truncated
' and passed through the overwrite policy, and alerts are turned off before export. If
' ExportAsFixedFormat raises an error, SaveAs with the same format code 17 is tried instead.
' Success is judged by whether the file exists afterwards, and the error number only selects how a
' missing file is handled.
GetNewReportFileName:

1270:       strTempPDFPath = mFileHandling.GetTruncatedFullFilePath(strTempPDFPath)
1280:       strTempPDFPath = GetFileNamePathAfterOverwritePolicy(strTempPDFPath)

            'Suppress Word alerts while exporting.
1290:       objWordApplication.DisplayAlerts = 0

1300:       objDocument.Saved = True

1310:       On Error Resume Next

            'PUBLISH THE WORD DOCUMENT TO PDF
1320:       objDocument.ExportAsFixedFormat(strTempPDFPath, 17, False, 0, 0, , , xlFixedFormatTypePortDocType, True, True, 2, True, False, False)

1330:       If Err.Number <> 0 Then
1340:           On Error Resume Next
1350:           objDocument.SaveAs(strTempPDFPath, 17)
1360:           Err.Clear()
1370:       End If

            'CHECK THAT THE PDF FILE WAS CREATED
1380:       If Not My.Computer.FileSystem.FileExists(strTempPDFPath) Then

1390:           If Err.Number = 4198 Then

                    'Printing is finished, and the document is saved as  a different file.
                    Err.Clear()

1480:           ElseIf Err.Number = 9105 Then

                    'this file name cannot be accepted.
1490:               Err.Clear()

1500:               Dim strFolderPath As String
1510:               Dim strFileNameOnly As String

1520:               strFolderPath = fncGetFolderPath(strOutputFile)
1530:               strFileNameOnly = fncGetFileName(strOutputFile)

                    'truncate filename if too long
1540:               If Len(strFileNameOnly) > 8 Then
1550:                   strFileNameOnly = Left(strFileNameOnly, 8)
1560:               End If

1570:               If strFileNameOnly <> "" Then

1580:                   strOutputFile = fncClearEndSlash(strFolderPath) & "\" & strFileNameOnly
1590:                   GoTo GetNewReportFileName

1600:               End If

1610:               GoTo Reset

                ElseIf Err.Number = 4198 Then 'Print jobs were successful.

1620:               Err.Clear()

1630:               If Not My.Computer.FileSystem.FileExists(strTempPDFPath) Then
1640:                   strTempPDFPath = ""
1650:               End If

1660:           ElseIf Err.Number <> 0 Then

1670:               If Not My.Computer.FileSystem.FileExists(strTempPDFPath) Then
1680:                   GoTo ErrorTrap
1690:               End If

1700:               Err.Clear()

1710:           End If

' Common exit of the error checks; any remaining error is cleared before the document is marked
' saved and closed.
Reset:
1720:           Err.Clear()

1730:       End If

1740:       Err.Clear()

1750:       On Error Resume Next

1760:       objDocument.Saved = True
1770:       objDocument.Close(-1)

' Releases the document and the Documents collection taken from the shared Word instance; Word
' itself stays open.
Cleanup:
1780:       Call ReleaseCOM(objDocument, True)

1790:       Call ReleaseCOM(objDocuments, True)

1800:   End If

' Shared exit for the normal path and for ErrorTrap. If the source could not be opened, control
' comes straight here and strTempPDFPath still holds strOutputFile.
Cleanup2:

        'TIDY UP MEMORY OBJECTS
1810:   On Error Resume Next
1820:   objSections = Nothing
1830:   objDocument = Nothing
1840:   objDocuments = Nothing

1850:   WordAppToPdf = strTempPDFPath

1860:   Exit Function

' Returns Nothing when the source path does not exist; Word has already been started or reused by
' this point.
FileNotFound:

1870:   Exit Function

' Logs through subGlobalErrorHandler with the line number from Erl. It then resumes at Cleanup2,
' which clears the local references and returns the current strTempPDFPath.
ErrorTrap:

1880:   Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.WordAppToPdf")
1890:   Err.Clear()
1900:   Resume Cleanup2

    End Function

    ''' <summary>
    ''' Maps the application's paper-size index to a Word paper-size code. Indexes not listed, such
    ''' as 2 or 6, fall back to the A4 code, and indexes 5, 7 and 8 use literal codes.
    ''' </summary>
    Public Function GetWordDocumentPaperSize(ByVal intPageSize As Integer) As Integer

10:     On Error GoTo ErrorTrap

20:     Dim intDocSize As Integer = wdPaperA4

30:     Select Case intPageSize

            Case 0 'Letter
40:             intDocSize = wdPaperLetter
50:         Case 1 'Legal
60:             intDocSize = wdPaperLegal
70:         Case 3 'A3
80:             intDocSize = wdPaperA3
90:         Case 4 'A4
100:            intDocSize = wdPaperA4
110:        Case 5 'A5
120:            intDocSize = 9
130:        Case 7 'Tabloid
140:            intDocSize = 10
150:        Case 8 'Ledger
160:            intDocSize = 11
170:        Case 9 'Statement
180:            intDocSize = wdPaperTabloid
190:        Case Else
200:            intDocSize = wdPaperA4
210:    End Select

220:    GetWordDocumentPaperSize = intDocSize

230:    Exit Function

ErrorTrap:
240:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOfficeWord.GetWordDocumentPaperSize")

    End Function

    ''' <summary>
    ''' Returns strFolderPath cut just after its last backslash, searched for in the result of
    ''' fncClearEndSlash; e.g. "C:\a\b" gives position 5 and returns "C:\a\". A path with no
    ''' backslash gives position 0 and an empty result.
    ''' </summary>
    Public Function GetParentFolderFromChildFolderPath(ByVal strFolderPath As String) As String

        Dim strParentFolder As String
        Dim intPosition As Long

        strParentFolder = fncClearEndSlash(strFolderPath)

        intPosition = InStrRev(strParentFolder, "\")

        strParentFolder = Left(strFolderPath, intPosition)

        GetParentFolderFromChildFolderPath = strParentFolder

    End Function

    ''' <summary>
    ''' Replaces each space with the marker "[WS]"; e.g. "my file.pdf" becomes "my[WS]file.pdf".
    ''' </summary>
    Public Function GetFriendlyCommandParameterString(ByVal strParameter As String) As String

        Dim strResultingString As String = Replace(strParameter, " ", "[WS]")
        GetFriendlyCommandParameterString = strResultingString

    End Function

    ''' <summary>
    ''' Deletes a file and two folders beside it named after it: the file name with "_files"
    ''' appended, and the bare file name. For example, for page.htm it removes page.htm, the folder
    ''' page.htm_files and a folder called page.htm. Each deletion has its own Resume Next and
    ''' Err.Clear, so a missing file or folder does not stop the others.
    ''' </summary>
    Public Sub subDeleteTempFilesFolder(ByVal strHTMLRawPath As String)

        'WORD 2007 AND ABOVE PRODUCES A WEB PAGE WITH HTML IMAGE SUPPORT FOLDER --> delete the filename_files folder alongside the file
10:     Dim strImagesFolder As String
20:     Dim strRawFileName As String = ""
30:     Dim strFileNameFolder As String

60:     On Error Resume Next

        ' The file name, including its extension, comes from FileInfo.Name and is reused for both
        ' folder names.
        Dim objFileInfo As System.IO.FileInfo
70:     objFileInfo = My.Computer.FileSystem.GetFileInfo(strHTMLRawPath)
80:     If Not objFileInfo Is Nothing Then
90:         strRawFileName = objFileInfo.Name
100:    End If

110:    strImagesFolder = strRawFileName & "_files"
120:    strImagesFolder = mFileHandling.fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & strImagesFolder

130:    strFileNameFolder = mFileHandling.fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & strRawFileName

140:    On Error Resume Next
150:    Call mFileHandling.DeleteFileIOWithoutConfirmation(strHTMLRawPath)
160:    Err.Clear()

170:    On Error Resume Next
180:    Call mFileHandling.DeleteFolderRobust(strImagesFolder)
190:    Err.Clear()

200:    On Error Resume Next
210:    Call mFileHandling.DeleteFolderRobust(strFileNameFolder)
220:    Err.Clear()

    End Sub

    Public Enum typHTMLBodyCopy
        copyBOF
        copyEOF
        copyPlaceHolder
    End Enum

    ''' <summary>
    ''' For each field of type 67, and each floating shape that has a LinkFormat, stores the picture
    ''' in the document, breaks the link and clears the undo list. Resume Next covers the whole
    ''' routine, so an item that fails is skipped.
    ''' </summary>
    Private Sub EmbedImages(ByRef ActiveDocument As Object)

        'Wdfieldtype
        Const wdFieldObjectwithImageSaved As Integer = 67

10:     On Error Resume Next

        Dim objField, objInlineShape

20:     For Each objField In ActiveDocument.fields
30:         If objField.Type = wdFieldObjectwithImageSaved Then

                'SET OPTIONS FOR INLINE IMAGE
40:             objField.LinkFormat.SavePictureWithDocument = True
50:             objField.LinkFormat.BreakLink
60:             ActiveDocument.UndoClear

70:         End If
80:     Next

90:     For Each objInlineShape In ActiveDocument.Shapes
100:        If objInlineShape.LinkFormat Is Nothing = False Then

                'SET OPTIONS FOR INLINE IMAGE
110:            objInlineShape.LinkFormat.SavePictureWithDocument = True
120:            objInlineShape.LinkFormat.BreakLink
130:            ActiveDocument.UndoClear

140:        End If
150:    Next

160:    Err.Clear()

170:    objField = Nothing
180:    objInlineShape = Nothing

190:    Exit Sub

ErrorTrap:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.EmbedImages")

    End Sub

    ''' <summary>
    ''' Adds every file directly inside strFolderPath to ouiItem.Attachments, using type argument 1
    ''' and the file name as the display name; subfolders are not searched. A missing or empty
    ''' folder adds nothing. An error goes to subGlobalErrorHandler and stops further attachments.
    ''' </summary>
    Public Function AttachFilesFromFolderToOutlookItem(ByRef ouiItem As Object, ByVal strFolderPath As String, Optional blnDeleteFolder As Boolean = True)

10:     On Error GoTo ErrorTrap

        'COLLECT THE FOLDER INFORMATION
20:     Dim strDefaultDecription As String = "PelviVan"
30:     Dim objFolderInfo As System.IO.DirectoryInfo
40:     Dim objFileInfo As System.IO.FileInfo
50:     Dim intIndex As Integer

60:     If My.Computer.FileSystem.DirectoryExists(strFolderPath) Then

70:         objFolderInfo = My.Computer.FileSystem.GetDirectoryInfo(strFolderPath)

80:         If Not objFolderInfo Is Nothing Then

90:             If objFolderInfo.GetFiles.Length > 0 Then

100:                For Each objFileInfo In objFolderInfo.GetFiles()

110:                    intIndex = intIndex + 1
120:                    strDefaultDecription = "PelviVan" & CType(intIndex, String)

130:                    ouiItem.Attachments.Add(objFileInfo.FullName, 1, , objFileInfo.Name)

140:                Next

150:            End If

160:        End If

170:        objFileInfo = Nothing
180:        objFolderInfo = Nothing

190:    End If

Cleanup:
200:    Exit Function

ErrorTrap:
210:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.AttachFilesFromFolderToOutlookItem")

    End Function

    ''' <summary>
    ''' Extension check ignores case, so "Mail.MSG" also counts.
    ''' </summary>
    Public Function IsMsgFile(ByVal strFile As String) As Boolean

        Dim strExtension As String
        strExtension = GetExtensionNameWithoutDotFromFileName(strFile)

        Select Case LCase(strExtension)
            Case "msg"
                IsMsgFile = True
            Case Else
                IsMsgFile = False
        End Select

    End Function

    ''' <summary>
    ''' Same case-insensitive check as IsMsgFile, for "zip".
    ''' </summary>
    Public Function IsZipFile(ByVal strFile As String) As Boolean

        Dim strExtension As String
        strExtension = GetExtensionNameWithoutDotFromFileName(strFile)

        Select Case LCase(strExtension)
            Case "zip"
                IsZipFile = True
            Case Else
                IsZipFile = False
        End Select

    End Function

    ''' <summary>
    ''' Same case-insensitive check as IsMsgFile, for "eml".
    ''' </summary>
    Public Function IsEmlFile(ByVal strFile As String) As Boolean

        Dim strExtension As String
        strExtension = GetExtensionNameWithoutDotFromFileName(strFile)

        Select Case LCase(strExtension)
            Case "eml"
                IsEmlFile = True
            Case Else
                IsEmlFile = False
        End Select

    End Function

    ''' <summary>
    ''' Returns False for Nothing, for an item whose Attachments cannot be read because errors are
    ''' skipped, and for zero attachments; it returns True only when Count is above zero.
    ''' </summary>
    Public Function hasAttachments(ByVal ouiItem As Object) As Boolean

10:     On Error GoTo ErrorTrap

20:     If ouiItem Is Nothing Then Exit Function

30:     On Error Resume Next
40:     If ouiItem.Attachments.Count > 0 Then
50:         hasAttachments = True
60:     End If

70:     Exit Function

ErrorTrap:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.hasAttachments")

    End Function


    Public Const InnerAttachmentSpace As String = "---"
    ''' <summary>
    ''' Word paper-size codes used by GetWordDocumentPaperSize.
    ''' </summary>
    Public Const wdPaperLetter = 2
    Private Const wdPaperTabloid = 23
    Private Const wdPaperLedger = 19
    Private Const wdPaperLegal = 4
    Private Const wdPaperExecutive = 5
    Private Const wdPaperA3 = 6
    Private Const wdPaperA4 = 7
    Private Const wdPaper11x17 = 1

    Private Const wdOrientPortrait = 0
    Private Const wdOrientLandscape = 1

    Public Const PDF_XPS_ADDON_SETUP_URL As String = "http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en"

End Module
