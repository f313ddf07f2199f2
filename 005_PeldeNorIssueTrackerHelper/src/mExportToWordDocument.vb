''' <summary>
''' Converts an HTML or RTF file on disk into Word, PDF, XPS, MHT, RTF, ODT or filtered HTML output
''' by driving Word through late-bound COM. SaveOutlookItemToWordDocuments picks a target path in
''' the temp folder and hands off to fncConvertRTF2WordDocuments. That function gets Word (reusing
''' objWordApplication or creating it through GetWordObject), opens the source, shrinks oversized
''' pictures with ReformatInlineShapes, and sizes each section's page. It then saves with the
''' matching extension, closes the document, deletes the source files through
''' subDeleteTempFilesFolder and quits Word. The numeric line labels feed Erl to
''' subGlobalErrorHandler.
''' </summary>
Public Module mExportToWordDocument

#Region "mExportToWordDocument: Constants"
    ''' <summary>
    ''' Opened in the default handler through Process.Start only when a Word with major version 12
    ''' could not write PDF/XPS and the user answers Yes.
    ''' </summary>
    Private Const PDF_XPS_ADDON_SETUP_URL As String = "http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en"

    'Default Page size = 612,792

    Private CONST_POINTS_MAX_WIDTH As Single = 1580
    Private CONST_POINTS_MAX_HEIGHT As Single = 1008
    ''' <summary>
    ''' Full 72-point margin on all four sides while the page fits under the width cap; the 36-point
    ''' half margin is used once it would not.
    ''' </summary>
    Private CONST_POINTS_MARGIN As Single = 72
    Private CONST_POINTS_MARGIN_HALF As Single = CONST_POINTS_MARGIN / 2
    ''' <summary>
    ''' Floor for the computed page width; a narrower result switches the section to legal paper
    ''' instead of a custom size.
    ''' </summary>
    Private CONST_POINTS_MIN_WIDTH As Single = 612  'Letter 8.5 inch

    ''' <summary>
    ''' Assigned to PageSetup.PaperSize in fncConvertRTF2WordDocuments: custom for wide pages, legal
    ''' for narrow ones or when no width is given.
    ''' </summary>
    Private CONST_PAPER_CUSTOM = 41
    Private CONST_PAPER_LEGAL = 4   '14inch = 1008 points

#End Region

#Region "mExportToWordDocument: Enumeration"

    ''' <summary>
    ''' Each value goes unchanged to Word's SaveAs or ExportAsFixedFormat as the format argument, so
    ''' the numbers must stay equal to Word's own save-format codes; fncConvertRTF2WordDocuments
    ''' also maps each one to the extension it appends.
    ''' </summary>
    Enum typExportToFile
        wdFormatDocument = 0
        wdFormatFilteredHTML = 10

        'PDF/XPS Support
        wdFormatPDF = 17
        wdFormatMHT = 9
        wdFormatXPS = 18
        wdFormatRTF = 6
        wdFormatDocumentDefault = 16
        wdFormatOpenDocumentText = 23
    End Enum


#End Region

#Region "mExportToWordDocument: Methods"

    ''' <summary>
    ''' Quits the shared Word instance without saving and clears the field; any COM failure, such as
    ''' Word already being gone, is swallowed and no error is left pending.
    ''' </summary>
    Sub ShutdownWord()
1:
        On Error Resume Next
2:
        If Not objWordApplication Is Nothing Then
3:
            objWordApplication.Quit(0)
4:
            objWordApplication = Nothing
5:
        End If
6:
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Shared Word instance: fncConvertRTF2WordDocuments reuses it when it still responds, creates
    ''' it otherwise and quits it at the end of each conversion; ReformatInlineShapes toggles
    ''' ScreenUpdating on it.
    ''' </summary>
    Public objWordApplication As Object = Nothing

    ''' <summary>
    ''' Tries version-specific ProgIDs from newest to oldest, then the version-independent one,
    ''' stopping at the first that yields an object; each failed CreateObject is cleared so the next
    ''' try starts clean, and Nothing comes back if all fail.
    ''' </summary>
    Function GetWordObject() As Object
        '*****************************************************************
        '*** Purpose: Return the MS Word Application Object in GetWordObject
        '*****************************************************************

10:
        ' This local shadows the module-level field, so the function only returns the new instance
        ' and the caller has to store it.
        Dim objWordApplication As Object = Nothing

20:
        On Error Resume Next

30:
        objWordApplication = CreateObject("Word.Application.17")

40:
        Err.Clear()

50:
        If objWordApplication Is Nothing Then
60:
            On Error Resume Next
70:
            objWordApplication = CreateObject("Word.Application.16")
80:
            Err.Clear()

90:
            If objWordApplication Is Nothing Then
100:
                On Error Resume Next
110:
                objWordApplication = CreateObject("Word.Application.15")
120:
                Err.Clear()

130:
                If objWordApplication Is Nothing Then
140:
                    On Error Resume Next
150:
                    objWordApplication = CreateObject("Word.Application.14")
160:
                    Err.Clear()

170:
                    If objWordApplication Is Nothing Then
180:
                        On Error Resume Next
190:
                        objWordApplication = CreateObject("Word.Application.12")
200:
                        Err.Clear()

210:
                        If objWordApplication Is Nothing Then
220:
                            On Error Resume Next
230:
                            objWordApplication = CreateObject("Word.Application")
240:
                            Err.Clear()
250:
                        End If
260:
                    End If
270:
                End If
280:
            End If
290:
        End If
300:
        Return objWordApplication
310:
        Err.Clear()
    End Function


    ''' <summary>
    ''' Returns the path of the saved file, or an empty string when nothing was written.
    ''' IntPageWidth 0 keeps legal paper; any other value derives a custom page width per section.
    ''' Every path that gets past Word acquisition ends by quitting Word.
    ''' </summary>
    Function fncConvertRTF2WordDocuments(ByVal strHTMLTempPath As String, ByVal strOutputFile As String, ByVal wdSaveFormat As typExportToFile, Optional ByVal IntPageWidth As Single = 0) As String

10:
        Dim strToAppend As String = ""

20:
        Dim ActiveDocument As Object = Nothing

30:
        Dim objWordDocuments As Object = Nothing

40:
50:
60:
70:
        Dim lngPos As Integer
        Dim result As MsgBoxResult
        Dim strWordVersion As String
        Dim strSavedAs As String = ""
        Dim sngPaperWidth As Single
        Dim sngPaperWidthHalf As Single

80:
90:
100:
110:
        ' Setting Visible probes the shared instance: a stale one, such as one quit by an earlier
        ' call, raises an error and is dropped so a new one is created below.
        If Not objWordApplication Is Nothing Then
120:
            On Error Resume Next
130:
            objWordApplication.Visible = False
140:
            If Err.Number <> 0 Then
150:
                objWordApplication = Nothing
160:
                Err.Clear()
170:
            End If
180:
        End If


190:
        On Error Resume Next
200:
        If objWordApplication Is Nothing Then
210:
            objWordApplication = GetWordObject()
220:
        End If
230:
        ' The early-bound interop class is the last resort; if it also fails, the error text is
        ' checked for a C:\Program file conflict, the user is told, and the function returns with
        ' no value and no cleanup.
        If objWordApplication Is Nothing Then
240:
            On Error Resume Next
250:
            objWordApplication = New Microsoft.Office.Interop.Word.Application
260:
            If objWordApplication Is Nothing Then
270:
                If InStr(Err.Description, "CLSID") > 0 And InStr(Err.Description, "Win32") > 0 Then
280:
                    If My.Computer.FileSystem.FileExists("C:\Program") Then
290:
                        MsgBox("The C:\PROGRAM file is conflicting with the working of this PDF plug-in." & vbNewLine & vbNewLine & "Please rename or delete the C:\PROGRAM file and try again.", vbInformation)
300:
                    End If
310:
                End If
320:
                Err.Clear()

330:
                Exit Function
340:
            End If
350:
        End If

360:
        On Error GoTo subError

370:
        ' Extension appended to the output name later; a format outside these cases leaves it
        ' empty and the name is used as given.
        Select Case wdSaveFormat
            Case typExportToFile.wdFormatPDF
380:
                strToAppend = ".pdf"
390:
            Case typExportToFile.wdFormatFilteredHTML
400:
                strToAppend = ".htm"
410:
            Case typExportToFile.wdFormatDocument
420:
                strToAppend = ".doc"
430:
            Case typExportToFile.wdFormatMHT
440:
                strToAppend = ".mht"
450:
            Case typExportToFile.wdFormatXPS
460:
                strToAppend = ".xps"
470:
            Case typExportToFile.wdFormatRTF
480:
                strToAppend = ".rtf"
490:
            Case typExportToFile.wdFormatDocumentDefault
500:
                strToAppend = ".docx"
510:
            Case typExportToFile.wdFormatOpenDocumentText
520:
                strToAppend = ".odt"
530:
        End Select
540:
        On Error GoTo subError


550:
        strWordVersion = objWordApplication.Version

560:
        ' Major version from the version string, e.g. "16.0": InStr gives 3, Mid takes 2
        ' characters, result 16. Only the value 12 is tested later, to choose which PDF/XPS
        ' message to show.
        lngPos = CInt(Mid$(strWordVersion, 1, InStr(strWordVersion, ".") - 1))

570:
        ' A missing source jumps to DoWordQuit, skipping document close and temp-file deletion,
        ' and returns the empty strSavedAs.
        If My.Computer.FileSystem.FileExists(strHTMLTempPath) Then
580:
            On Error Resume Next
590:
            objWordDocuments = objWordApplication.Documents
600:
            If Not objWordDocuments Is Nothing Then
610:
                ' Open failures are swallowed; a Nothing ActiveDocument skips all formatting and
                ' saving and falls through to the cleanup.
                ActiveDocument = objWordDocuments.Open(strHTMLTempPath, False)
620:
            End If
630:
            Err.Clear()
640:
            If Not ActiveDocument Is Nothing Then
650:
                ' Pictures are fitted to the page setup the document opened with, before the
                ' sections are resized below.
                ReformatInlineShapes(ActiveDocument)

660:
670:
                ' Per section, width is IntPageWidth times 0.75 plus both margins. E.g. 800 gives
                ' 600 + 144 = 744, above the 612 floor, so the section gets custom paper, 72-point
                ' margins, width 744 and height 1008.
                If IntPageWidth <> 0 Then
680:
                    For Each objsection As Object In ActiveDocument.Sections
690:
                        sngPaperWidth = ((IntPageWidth) * (0.75)) + CONST_POINTS_MARGIN + CONST_POINTS_MARGIN
700:
                        ' Below the floor, e.g. 400 gives 300 + 144 = 444: the first section is
                        ' set to legal paper and the loop ends there, so no margins or width are
                        ' applied and later sections keep their setup.
                        If sngPaperWidth < CONST_POINTS_MIN_WIDTH Then
710:
                            sngPaperWidth = CONST_POINTS_MIN_WIDTH
720:
                            objsection.PageSetup.PaperSize = CONST_PAPER_LEGAL
730:
                            Exit For
740:
                        Else
750:
                            objsection.PageSetup.PaperSize = CONST_PAPER_CUSTOM
760:
                        End If

770:
                        ' Width with a single margin, used when the two-margin width exceeds the
                        ' cap; e.g. 2000 gives 1644, over 1580, so 1500 + 72 = 1572 is used with
                        ' 36-point margins.
                        sngPaperWidthHalf = ((IntPageWidth) * (0.75)) + CONST_POINTS_MARGIN
780:
                        If sngPaperWidth <= CONST_POINTS_MAX_WIDTH Then
790:
                            objsection.PageSetup.LeftMargin = CONST_POINTS_MARGIN
800:
                            objsection.PageSetup.RightMargin = CONST_POINTS_MARGIN
810:
                            objsection.PageSetup.TopMargin = CONST_POINTS_MARGIN
820:
                            objsection.PageSetup.BottomMargin = CONST_POINTS_MARGIN
830:
                            objsection.PageSetup.PageWidth = sngPaperWidth
840:
                            objsection.PageSetup.PageHeight = CONST_POINTS_MAX_HEIGHT
850:
                        Else
                            If sngPaperWidthHalf <= CONST_POINTS_MAX_WIDTH Then
860:
                                objsection.PageSetup.LeftMargin = CONST_POINTS_MARGIN_HALF
870:
                                objsection.PageSetup.RightMargin = CONST_POINTS_MARGIN_HALF
880:
                                objsection.PageSetup.TopMargin = CONST_POINTS_MARGIN_HALF
890:
                                objsection.PageSetup.BottomMargin = CONST_POINTS_MARGIN_HALF
900:
                                objsection.PageSetup.PageWidth = sngPaperWidthHalf
910:
                                objsection.PageSetup.PageHeight = CONST_POINTS_MAX_HEIGHT
920:
                            Else
930:
                                ' Both widths exceed the cap, e.g. 2200 gives 1794 and 1722, so
                                ' the page is clamped to 1580 points wide.
                                objsection.PageSetup.LeftMargin = CONST_POINTS_MARGIN_HALF
940:
                                objsection.PageSetup.RightMargin = CONST_POINTS_MARGIN_HALF
950:
                                objsection.PageSetup.TopMargin = CONST_POINTS_MARGIN_HALF
960:
                                objsection.PageSetup.BottomMargin = CONST_POINTS_MARGIN_HALF
970:
                                objsection.PageSetup.PageWidth = CONST_POINTS_MAX_WIDTH
980:
                                objsection.PageSetup.PageHeight = CONST_POINTS_MAX_HEIGHT
990:
                            End If
                        End If
1000:
                    Next
1010:
                Else '(If width Zero then normal)
1020:
                    ' With width 0 every section gets legal paper and its margins are left
                    ' untouched.
                    For Each objsection As Object In ActiveDocument.Sections
1030:
                        objsection.PageSetup.PaperSize = CONST_PAPER_LEGAL
1040:
                    Next
1050:
                End If

1060:
                On Error Resume Next

                ' Single-pass loop: it repeats only through Continue Do after the file name is
                ' shortened; every other path leaves by Exit Do.
                Do

1070:
                    Dim lngLen As Integer = 0
1080:
                    lngLen = Len(strToAppend)
1090:
                    ' Case-insensitive, so "Report.PDF" is kept as is while "Report" becomes
                    ' "Report.pdf"; with an empty extension Right$ yields an empty string and the
                    ' name is kept.
                    If Right$(LCase(strOutputFile), lngLen) <> strToAppend Then
1100:
                        strSavedAs = strOutputFile & strToAppend
1110:
                    Else
1120:
                        strSavedAs = strOutputFile
1130:
                    End If

1140:
                    ' PDF and XPS are tried first with ExportAsFixedFormat; on success control
                    ' skips SaveAs and goes straight to the existence check, and on failure SaveAs
                    ' is tried with the same format code.
                    If wdSaveFormat = typExportToFile.wdFormatPDF Or wdSaveFormat = typExportToFile.wdFormatXPS Then
1150:
                        On Error Resume Next
1160:
                        ActiveDocument.ExportAsFixedFormat(strSavedAs, wdSaveFormat, False)
1170:
                        If Err.Number <> 0 Then
                            Err.Clear()
                        Else
1180:
                            GoTo txtExportExit
                        End If
                    End If

1190:
                    On Error Resume Next
1200:
                    ' SaveAs errors are cleared right after the call, so the outcome is judged by
                    ' whether strSavedAs exists on disk.
                    ActiveDocument.SaveAs(strSavedAs, wdSaveFormat)

1210:
                    Err.Clear()
1220:
txtExportExit:
1230:
                    ' Runs only when the expected output file is missing; the branches below read
                    ' whatever error number is still set at this point.
                    If Not My.Computer.FileSystem.FileExists(strSavedAs) Then
1240:
                        ' Word major version 12 gets the add-in download offer, any other version
                        ' a requirement message; the loop then ends with strSavedAs still holding
                        ' the unwritten path.
                        If Err.Number = 4198 And (strToAppend = ".pdf" Or strToAppend = ".xps") Then
1250:
                            If lngPos = 12 Then
1260:
                                result = MsgBox("To save to PDF/XPS format, you need to download and install the " & vbNewLine & "'Microsoft Save as PDF or XPS for 2007 Microsoft Office add-in' to your system!" & vbNewLine & vbNewLine & "Do you want to download it now from Microsoft website?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "PeldeNor Issue Tracker Helper")

1270:
                                If result = vbYes Then
1280:
                                    On Error Resume Next
1290:
                                    System.Diagnostics.Process.Start(PDF_XPS_ADDON_SETUP_URL)
1300:
                                    Err.Clear()
1310:
                                End If
1320:
                            Else
1330:
                                MsgBox("You need to have Microsoft Word 2007/2010 installed to support PDF/XPS format!", MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "PeldeNor Issue Tracker Helper")
1340:
                            End If
1350:
                            Exit Do
                        ElseIf Err.Number = 9105 Then
1360:
                            Err.Clear()
1370:
1380:
1390:
                            ' Retries with the name part cut to its first 8 characters and
                            ' rejoined to the folder; the extension is appended again on the next
                            ' pass.
                            Dim strFilePath As String = mFileHandling.fncGetFolderPath(strOutputFile)
1400:
                            Dim strFileName As String = mFileHandling.fncGetFileName(strOutputFile)
1410:
                            If Len(strFileName) > 8 Then
1420:
                                strFileName = Left(strFileName, 8)
1430:
                            End If

1440:
                            If strFileName <> "" Then
1450:
                                strOutputFile = mCommonCodes.fncClearEndSlash(strFilePath) & "\" & strFileName
1460:
                                Continue Do
                            Else
1470:
                                Exit Do
1480:
                            End If

                        ElseIf Err.Number = 4198 Then
1490:
                            ' Blanks the return value when the file is still missing, so the
                            ' caller sees an empty string.
                            Err.Clear()
1500:
                            If Not My.Computer.FileSystem.FileExists(strSavedAs) Then
1510:
                                strSavedAs = ""
1520:
                            End If
1530:
                        ElseIf Err.Number <> 0 Then
1540:
                            ' Any other error with no output file goes to subError, which logs it
                            ' and resumes at the cleanup.
                            If Not My.Computer.FileSystem.FileExists(strSavedAs) Then
1550:
                                GoTo subError
1560:
                            Else
1570:
                                Err.Clear()
1580:
                            End If
                        End If
1590:
                        Err.Clear()
1600:
                    End If
                    Exit Do
                Loop

1610:
                Err.Clear()
1620:
            End If
        Else
            GoTo DoWordQuit
        End If
DoWordClose:
1630:
        ' Cleanup ignores errors so a Nothing or half-open document cannot stop Word from
        ' quitting; marking the document Saved keeps Close from prompting.
        On Error Resume Next
        ActiveDocument.Saved = True
1640:
        ActiveDocument.Close(-1)
1650:
        ReleaseCOM2(ActiveDocument, False)
1660:
        ReleaseCOM2(objWordDocuments, False)
1670:
        ' The source and its companion folders are deleted only on this path, not when the source
        ' file was missing.
        subDeleteTempFilesFolder(strHTMLTempPath)
1680:
DoWordQuit:
1690:
        ActiveDocument = Nothing
1700:
        ' Word is quit after every conversion, so on the next call the Visible probe fails and a
        ' fresh instance is created.
        objWordApplication.Quit(0)
1710:
        ReleaseCOM2(objWordApplication, True)

1720:
        Return strSavedAs
1730:
        Exit Function
subError:
1740:
        ' Erl works because the statements carry numeric labels; after logging, Resume DoWordClose
        ' still closes the document and quits Word, and strSavedAs is returned as it stood.
        subGlobalErrorHandler(Err, Erl, "MSOffice.ConvertRTF2WordDocuments", "")
1750:
        Err.Clear()
1760:
        Resume DoWordClose
    End Function

    ''' <summary>
    ''' Builds an output path in the temp folder from strOutputFileName, removes any file already
    ''' there and converts strHTMLTempPath into it; for filtered HTML the source path itself is
    ''' returned and Word is never started.
    ''' </summary>
    Function SaveOutlookItemToWordDocuments(ByVal strHTMLTempPath As String, ByVal intFormatIndex As Integer, ByVal strOutputFileName As String) As String

10:
        Dim strProcessingOutputFile As String = ""
        Dim strTempOutputPath As String = ""
20:
30:
        On Error GoTo subError
40:
        strProcessingOutputFile = mCommonCodes.fncClearEndSlash(mFileHandling.fncGetTempPath()) & "\" & strOutputFileName
50:
        On Error Resume Next

60:
        If My.Computer.FileSystem.FileExists(strProcessingOutputFile) Then
            My.Computer.FileSystem.DeleteFile(strProcessingOutputFile)
        End If

70:
        ' If the old file cannot be deleted, the function returns Nothing and the caller gets no
        ' path.
        If Err.Number <> 0 Then
            Err.Clear()
            Exit Function
        End If

80:
        If strProcessingOutputFile <> "" Then
90:
            If intFormatIndex <> typExportToFile.wdFormatFilteredHTML Then
100:
                If My.Computer.FileSystem.FileExists(strHTMLTempPath) Then
110:
                    ' The Integer index is converted to typExportToFile; page width 0 gives every
                    ' section legal paper. An empty result means no file was produced.
                    strTempOutputPath = mExportToWordDocument.fncConvertRTF2WordDocuments(strHTMLTempPath, strProcessingOutputFile, intFormatIndex, 0)
120:
                End If
130:
            Else
140:
                strTempOutputPath = strHTMLTempPath
150:
            End If
160:
        End If
        Return strTempOutputPath

170:
        Exit Function
subError:
180:
        ' After logging, the function returns Nothing rather than a path.
        subGlobalErrorHandler(Err, Erl, "MSOffice.SaveOutlookItemToWordDocuments", "")
    End Function

    ''' <summary>
    ''' For C:\Temp\x.htm this deletes the file, a folder C:\Temp\x.htm_files and a folder
    ''' C:\Temp\x.htm. Each deletion clears its own error, so a missing file or folder does not stop
    ''' the others.
    ''' </summary>
    Sub subDeleteTempFilesFolder(ByVal strHTMLRawPath As String)

10:
20:
        Dim strHTMLFolderPath As String
        Dim strTempOutputHTMLBase As String

30:
40:
50:
60:
        On Error Resume Next

70:
        Dim objInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(strHTMLRawPath)
        Dim strBaseFileName As String = ""
80:
        If Not objInfo Is Nothing Then
90:
            ' FileInfo.Name includes the extension, so both folder names built below keep it too.
            strBaseFileName = objInfo.Name
100:
        End If
110:
        Dim strFile_Dirs As String = strBaseFileName & "_files"

120:
        strHTMLFolderPath = mCommonCodes.fncClearEndSlash(Left$(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & strFile_Dirs


130:
        strTempOutputHTMLBase = mCommonCodes.fncClearEndSlash(Left$(strHTMLRawPath, InStrRev(strHTMLRawPath, "\"))) & "\" & strBaseFileName

140:
        On Error Resume Next
150:
        My.Computer.FileSystem.DeleteFile(strHTMLRawPath)

160:
        Err.Clear()

170:
        On Error Resume Next
180:
        My.Computer.FileSystem.DeleteDirectory(strHTMLFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)

190:
        Err.Clear()

200:
        On Error Resume Next
210:
        My.Computer.FileSystem.DeleteDirectory(strTempOutputHTMLBase, FileIO.DeleteDirectoryOption.DeleteAllContents)

220:
        Err.Clear()

    End Sub
    ''' <summary>
    ''' Shrinks pictures larger than each section's printable area and centres their paragraph with
    ''' zero indents. Printable width is page width minus left margin, right margin and gutter;
    ''' height is page height minus top and bottom margins. E.g. 612 by 792 with 72-point margins
    ''' and no gutter gives 468 by 648.
    ''' </summary>
    Private Sub ReformatInlineShapes(ByRef ActiveDocument As Object)
10:
        On Error GoTo subError
20:
30:
40:
        ' Screen updating stays off while shapes are resized; Resume Next is set before the loop,
        ' so errors inside it cannot skip the restore at the end.
        objWordApplication.ScreenUpdating = False

50:
        Dim sngLeft, sngRight, sngGutter, sngWidth As Single
        Dim sngTop As Single
        Dim sngBottom As Single
        Dim sngHeight As Single
        Dim sngPictureWidth As Single
        Dim sngPictureHeight As Single
        Dim objSection As Object

60:
70:
80:
        Dim sectionsDocument As Object = Nothing

90:
        Dim PageSetup As Object = Nothing

100:
        Dim RangeDocument As Object = Nothing

110:
        Dim ShapesDocument As Object = Nothing

120:
        On Error Resume Next

130:
        With ActiveDocument
140:
            sectionsDocument = .Sections

150:
            For Each objSection In sectionsDocument

160:
                PageSetup = objSection.PageSetup

170:
                With PageSetup
180:
                    sngLeft = .LeftMargin
190:
                    sngRight = .RightMargin
200:
                    sngGutter = .Gutter
210:
                    sngTop = .TopMargin
220:
                    sngBottom = .BottomMargin
230:
                    sngWidth = .PageWidth
240:
                    sngHeight = .PageHeight
250:
                End With

260:
                sngPictureWidth = sngWidth - sngLeft - sngRight - sngGutter
270:
                sngPictureHeight = sngHeight - sngTop - sngBottom

280:
                RangeDocument = objSection.Range

290:
                ShapesDocument = RangeDocument.InlineShapes
                Dim objShape As Object
300:
                For Each objShape In ShapesDocument
310:
                    With objShape
320:
                        ' With the aspect ratio locked, setting Width scales Height as well, and
                        ' the Height clamp then narrows the picture again. A picture that is only
                        ' too tall is first widened to the full printable width before that clamp.
                        .LockAspectRatio = True

330:
                        If .width > sngPictureWidth Or .Height > sngPictureHeight Then
340:
                            .Width = sngPictureWidth
350:
                            If .Height > sngPictureHeight Then
                                .Height = sngPictureHeight
                            End If
360:
                            With .Range.ParagraphFormat
370:
                                .Alignment = 1
380:
                                .RightIndent = 0
390:
                                .LeftIndent = 0
400:
                            End With
410:
                        End If
420:
                    End With

430:
                    ' Each COM reference from the loops is released as soon as it is done with,
                    ' innermost first.
                    ReleaseCOM(objShape)
440:
                    objShape = Nothing
450:
                Next

460:
                ReleaseCOM(ShapesDocument)
470:
                ShapesDocument = Nothing
480:
                ReleaseCOM(RangeDocument)
490:
                RangeDocument = Nothing
500:
                ReleaseCOM(PageSetup)
510:
                PageSetup = Nothing
520:
                ReleaseCOM(objSection)
530:
                objSection = Nothing
540:
            Next
550:
            ReleaseCOM(sectionsDocument)
560:
            sectionsDocument = Nothing
570:
        End With

580:
        Err.Clear()

590:
        objWordApplication.ScreenUpdating = True

600:
        Err.Clear()
610:
        Exit Sub
subError:
620:
        subGlobalErrorHandler(Err, Erl, "MSOffice.ReformatInlineShapes", "")
630:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Embeds linked pictures: picture fields and shapes with link information are set to save the
    ''' picture with the document, their links are broken and the undo stack is cleared after each
    ''' one. Errors are ignored throughout, so one failing item does not stop the rest.
    ''' </summary>
    Private Sub EmbedImages(ByRef ActiveDocument As Object)
10:
20:
30:
        On Error Resume Next

40:
        Dim objField As Object
        For Each objField In ActiveDocument.Fields

50:
            If objField.Type = 67 Then 'wdFieldIncludePicture
60:
                objField.LinkFormat.SavePictureWithDocument = True
70:
                objField.LinkFormat.BreakLink()
80:
                ActiveDocument.UndoClear()
90:
            End If

100:
        Next

110:
        Dim objShape As Object
        For Each objShape In ActiveDocument.Shapes

120:
            If Not objShape.LinkFormat Is Nothing Then
130:
                objShape.LinkFormat.SavePictureWithDocument = True

140:
                objShape.LinkFormat.BreakLink()

150:
                ActiveDocument.UndoClear()

160:
            End If

170:
        Next

180:
        Err.Clear()

190:
        objField = Nothing
200:
        objShape = Nothing
210:
        Exit Sub
subError:
220:
        subGlobalErrorHandler(Err, Erl, "MSOffice.EmbedImages", "")
    End Sub

#End Region

End Module
