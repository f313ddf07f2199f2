Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO

Public Module mExportToWordDocument
    Private Const PDF_XPS_ADDON_SETUP_URL As String = "http://www.microsoft.com/downloads/details.aspx?familyid=4D951911-3E7E-4AE6-B059-A2E79ED87041&displaylang=en"
    'word page size
    Private CONST_POINTS_MAX_WIDTH As Single = 1580
    ''' <summary>
    ''' 1008 points is 14 inches, the legal page height, and every sized section uses it. 1580
    ''' points caps the width at about 21.9 inches.
    ''' </summary>
    Private CONST_POINTS_MAX_HEIGHT As Single = 1008
    Private CONST_POINTS_MARGIN As Single = 72 '1 inch = 72 points
    Private CONST_POINTS_MARGIN_HALF As Single = 36 '0.5 inch = 36 points
    Private CONST_POINTS_MIN_WIDTH As Single = 612 'Ansi A = 8.5 x 11 inch
    ''' <summary>
    ''' Word paper size codes: 41 is custom, 4 is legal. Custom must be set before PageWidth and
    ''' PageHeight take free values.
    ''' </summary>
    Private CONST_PAPER_CUSTOM = 41
    Private CONST_PAPER_LEGAL = 4
    ''' <summary>
    ''' Values match Word's WdSaveFormat codes and are passed straight to SaveAs; PDF 17 and XPS 18
    ''' also match the export codes ExportAsFixedFormat expects.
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
    ''' <summary>
    ''' Shared across calls and reused while Word still answers.
    ''' </summary>
    Public objWordApplication As Object = Nothing
    ''' <summary>
    ''' Quit(0) closes Word without saving open documents. Errors are swallowed so this is harmless
    ''' when Word has already gone.
    ''' </summary>
    Public Sub ShutdownWord()
        '//
        On Error Resume Next
        '//
        If objWordApplication IsNot Nothing Then
            '//
            objWordApplication.Quit(0)
            '//
            objWordApplication = Nothing
            '//
        End If
        '//
        Err.Clear()
        '//
    End Sub

    ''' <summary>
    ''' The local variable hides the module field, so this never sets the shared instance; the
    ''' caller stores the result.
    ''' </summary>
    Public Function GetWordObject() As Object
        '//
        '//
        Dim objWordApplication As Object = Nothing
        '//
        On Error Resume Next
        ' Versioned ProgIDs are tried newest first, then the version-independent one. Each failure
        ' is cleared, so the result is Nothing only when no Word can be started.
        objWordApplication = CreateObject("Word.Application.17")
        Err.Clear()

        '//
        If objWordApplication Is Nothing Then
            '//
            On Error Resume Next
            objWordApplication = CreateObject("Word.Application.16")
            Err.Clear()
            '//
            If objWordApplication Is Nothing Then
                '//
                On Error Resume Next
                objWordApplication = CreateObject("Word.Application.15")
                Err.Clear()
                '//
                If objWordApplication Is Nothing Then
                    '//
                    On Error Resume Next
                    objWordApplication = CreateObject("Word.Application.14")
                    Err.Clear()
                    '//
                    If objWordApplication Is Nothing Then
                        '//
                        On Error Resume Next
                        objWordApplication = CreateObject("Word.Application.12")
                        Err.Clear()
                        '//
                        If objWordApplication Is Nothing Then
                            '//
                            On Error Resume Next
                            objWordApplication = CreateObject("Word.Application")
                            Err.Clear()
                            '//
                        End If
                        '//
                    End If
                    '//
                End If
                '//
            End If
            '//
        End If
        '//
        Return objWordApplication
        '//
    End Function

    ''' <summary>
    ''' Returns the path written, "" when the HTML file is missing, or Nothing when Word cannot be
    ''' started. Word is quit at the end of every call that reaches it.
    ''' </summary>
    Public Function fncConvertRTF2WordDocuments(ByVal strHTMLTempPath As String, ByVal strOutputFile As String, ByVal wdSaveFormat As typExportToFile, Optional ByVal IntPageWidth As Single = 0) As String
        '//
        Dim wdFormat As String = ""
        '//
        Dim objDocument As Object = Nothing
        Dim objDocuments As Object = Nothing

        ' The major version is the Version text up to the first dot, e.g. "12.0" gives 12. Version
        ' text without a dot makes Mid fail, which jumps to L14.
        Dim intMajorVersion As Integer
        Dim intStart As Integer
        Dim lngMsgRet As Microsoft.VisualBasic.MsgBoxResult
        Dim strVersion As String
        Dim strFilename As String
        '//
        strFilename = ""
        '//
        '//
        '//
        '//
        '//
        '//

        If objWordApplication IsNot Nothing Then
            '//
            On Error Resume Next
            ' Touching the cached instance checks that it is still alive. If the user closed Word,
            ' the call fails, and the reference is dropped so a new instance is started.
            objWordApplication.Visible = False
            '//
            If Err.Number <> 0 Then
                '//
                objWordApplication = Nothing
                '//
                Err.Clear()
                '//
            End If
            '//
        End If
        '//
        On Error Resume Next
        If objWordApplication Is Nothing Then
            '//
            objWordApplication = GetWordObject()
            '//
        End If
        '//
        If objWordApplication Is Nothing Then
            '//
            Call My.Computer.FileSystem.DeleteFile(strHTMLTempPath)
            '//
            Err.Clear()
            ' With no Word, the temp HTML is still deleted. The function returns Nothing, not "",
            ' because strFilename is never returned on this path.
            Exit Function
            '//
        End If
        '//
        Select Case wdSaveFormat
            Case typExportToFile.wdFormatPDF
                '//
                wdFormat = ".pdf"
                '//
            Case typExportToFile.wdFormatFilteredHTML
                '//
                wdFormat = ".htm"
                '//
            Case typExportToFile.wdFormatDocument
                '//
                wdFormat = ".doc"
                '//
            Case typExportToFile.wdFormatMHT
                '//
                wdFormat = ".mht"
                '//
            Case typExportToFile.wdFormatXPS
                '//
                wdFormat = ".xps"
                '//
            Case typExportToFile.wdFormatRTF
                '//
                wdFormat = ".rtf"
                '//
            Case typExportToFile.wdFormatDocumentDefault
                '//
                wdFormat = ".docx"
                '//
            Case typExportToFile.wdFormatOpenDocumentText
                '//
                wdFormat = ".odt"
                '//
        End Select
        '//
        '//
        On Error GoTo L14
        '//
        strVersion = objWordApplication.Version
        '//
        intMajorVersion = Mid(strVersion, 1, (InStr(strVersion, ".", CompareMethod.Binary) - 1))
        '//
        If My.Computer.FileSystem.FileExists(strHTMLTempPath) Then
            '//
            On Error Resume Next
            objDocuments = objWordApplication.Documents
            If objDocuments IsNot Nothing Then
                ' False for ConfirmConversions opens the HTML without Word's conversion prompt.
                objDocument = objDocuments.Open(strHTMLTempPath, False)
            End If
            '//
            Err.Clear()
            '//
            If objDocument IsNot Nothing Then
                '//
                'Convert HTML images files to embed original images
                '//
                Call EmbedImages(objDocument)
                '//
                Dim fileSectionScreen As Single
                Dim fileSectionpage As Single
                ' A width of 0 puts every section on legal paper. Otherwise the width times 0.75,
                ' plus margins, sets the page. Example: 1000 gives 750 + 144 = 894 points with
                ' 1-inch margins. 2000 gives 1644, which is over the cap, so the half-inch layout
                ' is used: 1500 + 72 = 1572. 2200 gives 1722 even then, so the width is capped at
                ' 1580.
                If IntPageWidth <> 0 Then
                    '//
                    For Each objSection As Object In objDocument.Sections
                        '//
                        fileSectionScreen = IntPageWidth * 0.75 + CONST_POINTS_MARGIN + CONST_POINTS_MARGIN
                        '//
                        If (fileSectionScreen < CONST_POINTS_MIN_WIDTH) Then
                            ' Below 612 points the section gets legal paper instead. Exit For
                            ' leaves every later section with its own page setup.
                            fileSectionScreen = CONST_POINTS_MIN_WIDTH
                            objSection.PageSetup.PaperSize = CONST_PAPER_LEGAL
                            '//
                            Exit For
                            '//
                        Else
                            objSection.PageSetup.PaperSize = CONST_PAPER_CUSTOM
                        End If
                        ' Same content width as fileSectionScreen, but with half-inch margins on
                        ' each side (72 points in total instead of 144).
                        fileSectionpage = IntPageWidth * 0.75 + CONST_POINTS_MARGIN
                        If (fileSectionScreen <= CONST_POINTS_MAX_WIDTH) Then
                            '//
                            objSection.PageSetup.LeftMargin = CONST_POINTS_MARGIN
                            objSection.PageSetup.RightMargin = CONST_POINTS_MARGIN
                            objSection.PageSetup.TopMargin = CONST_POINTS_MARGIN
                            objSection.PageSetup.BottomMargin = CONST_POINTS_MARGIN
                            objSection.PageSetup.PageWidth = fileSectionScreen
                            objSection.PageSetup.PageHeight = CONST_POINTS_MAX_HEIGHT
                            '//
                        ElseIf (fileSectionpage <= CONST_POINTS_MAX_WIDTH) Then
                            '//
                            objSection.PageSetup.LeftMargin = CONST_POINTS_MARGIN_HALF
                            objSection.PageSetup.RightMargin = CONST_POINTS_MARGIN_HALF
                            objSection.PageSetup.TopMargin = CONST_POINTS_MARGIN_HALF
                            objSection.PageSetup.BottomMargin = CONST_POINTS_MARGIN_HALF
                            objSection.PageSetup.PageWidth = fileSectionpage
                            objSection.PageSetup.PageHeight = CONST_POINTS_MAX_HEIGHT
                            '//
                        Else
                            '//
                            '//
                            objSection.PageSetup.LeftMargin = CONST_POINTS_MARGIN_HALF
                            objSection.PageSetup.RightMargin = CONST_POINTS_MARGIN_HALF
                            objSection.PageSetup.TopMargin = CONST_POINTS_MARGIN_HALF
                            objSection.PageSetup.BottomMargin = CONST_POINTS_MARGIN_HALF
                            objSection.PageSetup.PageWidth = CONST_POINTS_MAX_WIDTH
                            objSection.PageSetup.PageHeight = CONST_POINTS_MAX_HEIGHT
                            '//
                        End If
                    Next
                Else
                    '//
                    For Each objSection As Object In objDocument.Sections
                        '//
                        objSection.PageSetup.PaperSize = CONST_PAPER_LEGAL
                        '//
                    Next
                End If
                '//
                On Error Resume Next
                '//
                Do While 1
                    '//
                    intStart = 0
                    '//
                    intStart = Len(wdFormat)
                    '//
                    If Right(LCase(strOutputFile), intStart) <> wdFormat Then
                        ' The extension is appended only when missing. The check lowercases the
                        ' name, so "Report.PDF" is kept as given for PDF.
                        strFilename = strOutputFile & wdFormat
                        '//
                    Else
                        '//
                        strFilename = strOutputFile
                        '//
                    End If
                    '//
                    If wdSaveFormat = typExportToFile.wdFormatPDF Or wdSaveFormat _
                        = typExportToFile.wdFormatXPS Then
                        '//
                        On Error Resume Next
                        ' When fixed-format export fails, control falls through to SaveAs with the
                        ' same format code. A successful export skips SaveAs.
                        Call objDocument.ExportAsFixedFormat(strFilename, wdSaveFormat, False)
                        '//
                        If Err.Number <> 0 Then
                            '//
                            Err.Clear()
                            '//
                        Else
                            '//
                            GoTo L3
                            '//
                        End If
                        '//
                    End If
                    '//
                    On Error Resume Next
                    '//
                    Call objDocument.SaveAs(strFilename, wdSaveFormat)
                    '//
                    Err.Clear()
                    '//
L3:
                    '//
                    If My.Computer.FileSystem.FileExists(strFilename) = False Then
                        '//
                        If Err.Number = 4198 And (wdFormat = ".pdf" Or wdFormat = ".xps") Then
                            '//
                            If intMajorVersion = 12 Then
                                '//
                                lngMsgRet = MsgBox("To save to PDF/XPS format, you need to download and install the " & vbCrLf & "'Microsoft Save as PDF or XPS for 2007 Microsoft Office add-in' to your system!" & vbCrLf & vbCrLf & "Do you want to download it now from Microsoft website?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Team TimeSheet Common Library")
                                '//
                                If lngMsgRet = MsgBoxResult.Yes Then
                                    '//
                                    On Error Resume Next
                                    '//
                                    Process.Start(PDF_XPS_ADDON_SETUP_URL)
                                    '//
                                    Err.Clear()
                                    '//
                                End If
                                '//
                            Else
                                '//
                                MsgBox("You need to have Microsoft Word 2007/2010 installed to support PDF/XPS format!", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Team TimeSheet Common Library")
                                '//
                            End If
                            '//
                        ElseIf Err.Number = 9105 Then
                            '//
                            Err.Clear()
                            Dim strfolderpath As String
                            Dim strFileNameTrimed As String

                            'If file name is longer than 8 characters, we trim it down to 8 chacters to
                            'save space for appending seq. number. We keep the same path of original
                            'requested output file name.

                            strfolderpath = fncGetFolderPath(strOutputFile)
                            strFileNameTrimed = fncGetFileName(strOutputFile)
                            '//
                            If Len(strFileNameTrimed) > 8 Then
                                strFileNameTrimed = Left(strFileNameTrimed, 8)
                            End If
                            '//
                            If strFileNameTrimed <> "" Then
                                strOutputFile = fncClearEndSlash(strfolderpath) + "\" & strFileNameTrimed
                                Continue Do
                            Else
                                Exit Do
                            End If
                            '//
                        ElseIf Err.Number = 4198 Then
                            '//
                            Err.Clear()
                            '//
                            If My.Computer.FileSystem.FileExists(strFilename) = False Then
                                strFilename = ""
                            End If
                            '//
                        ElseIf Err.Number Then
                            '//
                            If My.Computer.FileSystem.FileExists(strFilename) = False Then
                                GoTo L14
                            Else
                                '//
                                Err.Clear()
                                '//
                            End If
                            '//
                        End If
                        '//
                        Err.Clear()
                        '//
                    End If
                    '//
                    Err.Clear()
                    '//
                    Exit Do
                Loop
                '//
                '//
            End If
            '//
        Else
            ' A missing HTML file skips closing and temp cleanup, but Word is still quit. The
            ' function returns "".
            GoTo L11
        End If
        '//
L10:
        On Error Resume Next
        ' Close(0) discards the page setup and embedding changes in the opened HTML; they survive
        ' only in the saved output.
        Call objDocument.Close(0)
        Call ReleaseCOM2(objDocument, False)
        Call ReleaseCOM2(objDocuments, False)
        '//
        Call subDeleteTempFilesFolder(strHTMLTempPath)
        '//
L11:
        ' objWordApplication cannot be Nothing here, because the function exits earlier when no
        ' Word is available.
        objDocument = Nothing
        '//
        objWordApplication.Quit(0)
        '//
        Call ReleaseCOM2(objWordApplication, True)
        '//
        Return strFilename
        '//
L14:
        '//
        Call subGlobalErrorHandler(Err, Erl, "MSOffice.ConvertRTF2WordDocuments", "")
        '//
        Err.Clear()
        '//
        Resume L10
        '//
    End Function

    ''' <summary>
    ''' Removes the temp HTML file and the "_files" folder Word writes beside it. Each delete
    ''' ignores its own failure, so a missing item does not stop the rest.
    ''' </summary>
    Public Sub subDeleteTempFilesFolder(ByVal strHTMLRawPath As String)
        '//
        Dim objFile As IO.FileInfo
        Dim strTempName As String
        '//
        Dim strTempfilesdir As String
        Dim strTempfile As String
        '//
        strTempName = ""
        '//
        '//
        '//
        '//
        '//
        '//
        On Error Resume Next
        '//
        objFile = My.Computer.FileSystem.GetFileInfo(strHTMLRawPath)
        '//
        If objFile IsNot Nothing Then
            '//
            strTempName = objFile.Name
            '//
        End If
        '//
        Dim strTempdirectory As String
        ' The name keeps its extension, so C:\Temp\r.htm gives C:\Temp\r.htm_files.
        strTempdirectory = strTempName & "_files"
        '//
        strTempfilesdir = fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\", -1, CompareMethod.Binary))) & "\" & strTempdirectory
        strTempfile = fncClearEndSlash(Left(strHTMLRawPath, InStrRev(strHTMLRawPath, "\", -1, CompareMethod.Binary))) & "\" & strTempName
        '//
        '//
        '//
'Delete temp html file which was used to convert it to doc
        On Error Resume Next
        Call My.Computer.FileSystem.DeleteFile(strHTMLRawPath)
        Err.Clear()
        On Error Resume Next
        Call My.Computer.FileSystem.DeleteDirectory(strTempfilesdir, DeleteDirectoryOption.DeleteAllContents)
        Err.Clear()
        On Error Resume Next
        Call My.Computer.FileSystem.DeleteDirectory(strTempfile, DeleteDirectoryOption.DeleteAllContents)
        Err.Clear()
        '//
        '//
    End Sub

    ''' <summary>
    ''' Pictures from the HTML export are linked to files in the "_files" folder, which is deleted
    ''' after saving. Breaking the links with SavePictureWithDocument set keeps them in the output.
    ''' This has to run before SaveAs or ExportAsFixedFormat. Type 67 is Word's INCLUDEPICTURE
    ''' field.
    ''' </summary>
    Private Sub EmbedImages(ByRef ActiveDocument As Object)
        '//
        Dim objField As Object
        Dim objShape As Object
        '//
        '//
        '//
        On Error Resume Next
        '//
        For Each objField In ActiveDocument.Fields
            '//
            If objField.Type = 67 Then
                '//
                objField.LinkFormat.SavePictureWithDocument = True
                '//
                objField.LinkFormat.BreakLink()
                '//
                ActiveDocument.UndoClear()
                '//
            End If
            '//
        Next
        '//
        For Each objShape In ActiveDocument.Shapes
            '//
            If objShape.LinkFormat IsNot Nothing Then
                '//
                objShape.LinkFormat.SavePictureWithDocument = True
                '//
                objShape.LinkFormat.BreakLink()
                '//
                ActiveDocument.UndoClear()
                '//
            End If
            '//
        Next
        '//
        Err.Clear()
        objField = Nothing
        objShape = Nothing
        '//
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns "" when the dialog is cancelled. After an error is logged, the function returns
    ''' Nothing.
    ''' </summary>
    Public Function SaveFileToDisk(ByRef SaveFileDialog1 As SaveFileDialog, ByVal strFilter As String, Optional ByVal filename As String = "") As String
        '//
        On Error GoTo L0
        '//
        Dim Path As String = ""
        '//
        SaveFileDialog1.Filter = strFilter
        '//
        SaveFileDialog1.FileName = filename
        '//
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            '//
            Path = SaveFileDialog1.FileName
            '//
        End If
        '//
        Return Path
        '//
L0:
        '//
        Call subGlobalErrorHandler(Err, Erl, "FileOI.SaveFileToDisk", "")
        '//
    End Function


End Module
