' Turns source files and folders of attachments into PDFs and assembles cover notes and merged
' portfolios. FolderToPDF walks a folder in name order and hands each supported file to FileToPDF.
' FileToPDF picks an Excel, PowerPoint, image or Word-based converter by file type. Images go
' through fncConvertImageToPDF, which can fall back to SaveImageToHTMLFile and the Word converter.
' Each routine reports failures to subGlobalErrorHandler with the routine name and Erl, and then
' returns its default value instead of throwing.
Imports System.ComponentModel
Imports System.IO
Imports PeldeNor.FileToPDFHelper

Partial Public Module mMain


    Public Function WriteCoverNotePdfPortfolio(ByVal strOutputFile As String, ByVal strSourceFile As String, ByVal strFiles As String()) As String
        On Error GoTo L0

        Dim strSourceAttachments As String = ""
        Dim strFileName As String = ""
        ' The header is stamped with the current long date and long time, followed by a blank line
        ' that separates it from the rest of the cover text.
        Dim strCoverHeader As String = "PDF Portfolio created on " & FormatDateTime(Now, DateFormat.LongDate) & " " & FormatDateTime(Now, DateFormat.LongTime) & vbCrLf & vbCrLf

        If strFiles.Count > 0 Then
            Dim i As Integer = 0
            For Each strFile As String In strFiles
                ' The counter goes up for every entry, including ones whose file name comes back
                ' empty, so numbering can skip: for entries a, "" and c the list reads "1) a" and
                ' "3) c".
                i += 1
                strFileName = fncGetFileName(strFile)
                If strFileName <> "" Then
                    If strSourceAttachments = "" Then
                        strSourceAttachments = i & ") " & fncGetFileName(strFile)
                    Else
                        strSourceAttachments &= vbCrLf & i & ") " & fncGetFileName(strFile)
                    End If
                End If
            Next

            If strSourceAttachments <> "" Then
                ' The list is wrapped in line breaks only when at least one name was added, so an
                ' empty or nameless input passes "" to CreateBlankPdf.
                strSourceAttachments = vbCrLf & strSourceAttachments & vbCrLf
            End If
        End If

        Dim objPdfManipulation2 As New PdfManipulation2
        ' The cover page gets the header, the bare file name of the source and the numbered
        ' attachment list; the result is written straight to strOutputFile.
        objPdfManipulation2.CreateBlankPdf(strOutputFile, strCoverHeader, fncGetFileName(strSourceFile), strSourceAttachments)
        objPdfManipulation2 = Nothing

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.WriteCoverNotePdfPortfolio")
    End Function

    Public Function GetAttachmentsInfo(ByVal strAttachmentFolderPath As String, Optional ByRef intTotalAttachments As Integer = 0, Optional ByVal strSourceFile As String = "")
        On Error GoTo L0

        Dim strAttachments As String = ""
        Dim intTotalFiles As Integer = 0

        If My.Computer.FileSystem.DirectoryExists(strAttachmentFolderPath) Then
            Dim objDirInfo As DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strAttachmentFolderPath)
            If Not objDirInfo Is Nothing Then
                ' The total is taken before the source file is excluded, so it counts every file
                ' in the folder: three files including the source give 3 here but only two paths
                ' in the result.
                intTotalFiles = objDirInfo.GetFiles.Count

                For Each FileInfo As FileInfo In objDirInfo.GetFiles
                    ' The comparison uses full paths and ignores case, so the source file is left
                    ' out even when its path differs only in letter case.
                    If LCase(FileInfo.FullName) <> LCase(strSourceFile) Then
                        If strAttachments = "" Then
                            strAttachments = FileInfo.FullName
                        Else
                            strAttachments &= vbCrLf & FileInfo.FullName
                        End If
                    End If
                Next
            End If
        End If

        intTotalAttachments = intTotalFiles
        ' Paths are joined with CRLF and then split again; an empty or missing folder gives a
        ' one-element array holding "".
        Return Split(strAttachments, vbCrLf)
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.GetAttachmentsInfo")
    End Function

    Public Function FileToPDF(ByVal strSourceFile As String, ByVal PDFFile As String, Optional ByVal blnSingleMode As Boolean = True) As String
        On Error GoTo L1

        Dim strRet As String
        ' The result defaults to the requested path, so it comes back unchanged when the source is
        ' missing, unsupported, or word-unfriendly but not a PDF.
        Dim PDFOutput As String = PDFFile

        Dim strFileName As String = fncGetFileName(strSourceFile)

        If My.Computer.FileSystem.FileExists(strSourceFile) Then
            If IsSupportedSourceFileFormat(strFileName) Then
                If Not IsWordUnfriendlyFileFormat(strFileName) Then
                    If My.Computer.FileSystem.FileExists(PDFOutput) Then
                        ' An existing file is never overwritten: a path like C:\out\a.pdf becomes
                        ' the path without its extension plus "_", a number from GetRandom(11111,
                        ' 99999) and ".pdf".
                        PDFOutput = GetFilePathWithoutExtension(PDFOutput) & "_" & GetRandom(11111, 99999) & ".pdf"
                    End If
                    ' Excel, PowerPoint and image types are checked in that order; any other
                    ' supported, word-friendly type goes through the Word-based RTF converter with
                    ' zero width and height.
                    If IsExcelDocs(strFileName) Then
                        PDFOutput = fncConvertExcelDocumentsToPDF(strSourceFile, PDFOutput, blnSingleMode, objGlobalSettings.intPaperSize, objGlobalSettings.intPaperOrientation, objGlobalSettings.intPDFOptimizedFor)
                    ElseIf IsPowerPointDocs(strFileName) Then
                        PDFOutput = fncConvertPowerPointDocumentsToPDF(strSourceFile, PDFOutput, blnSingleMode)
                    ElseIf IsImageDocs(strFileName) Then
                        PDFOutput = fncConvertImageToPDF(strFileName, strSourceFile, PDFOutput)
                    Else
                        PDFOutput = fncConvertRTF2WordDocuments(strSourceFile, PDFOutput, blnSingleMode, objGlobalSettings.intPaperSize, objGlobalSettings.intPaperOrientation, 0, 0, objGlobalSettings.intPDFOptimizedFor)
                    End If
                Else
                    ' Among word-unfriendly formats, only a PDF is handled here: it is copied
                    ' rather than converted, using a six-digit suffix when the target already
                    ' exists.
                    If LCase(GetExtensionNameWithoutDotFromFileName(strFileName)) = "pdf" Then
                        If My.Computer.FileSystem.FileExists(PDFOutput) Then
                            PDFOutput = GetFilePathWithoutExtension(PDFOutput) & "_" & GetRandom(111111, 999999) & ".pdf"
                        End If
                        ' Copy errors are handled locally, so a failed copy blanks the path
                        ' instead of jumping to the general handler.
                        On Error Resume Next
                        My.Computer.FileSystem.CopyFile(strSourceFile, PDFOutput)
                        If Err.Number <> 0 Then
                            PDFOutput = ""
                        End If
                        Err.Clear()
                        ' The suffix is added after the error check, so the copied path is
                        ' returned with ".PASSWORD" appended.
                        PDFOutput = PDFOutput & ".PASSWORD"
                    End If
                End If
            End If
        End If

        Return PDFOutput
        Exit Function
L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.AttachmentsToPDF")
    End Function

    Public Function FolderToPDF(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, ByVal lbl As System.Windows.Forms.Label, ByVal strSourceFolder As String, ByVal blnOnePDF As Boolean, Optional ByRef strDestinationFolder As String = "", Optional ByVal strParentPDFfile As String = "", Optional ByVal blnZipFile As Boolean = False, Optional ByVal blnAttachToEmail As Boolean = False, Optional ByVal blnAppendToExistingPDFFile As Boolean = False, Optional ByRef strSourceFiles As String = "", Optional ByVal strParentFileName As String = "") As String
        On Error GoTo L0

        Dim strConvertedFile As String = ""
        Dim strReturnFiles As String = ""
        Dim strMergedFile As String = ""
        Dim strPDFFilesToMerged = ""
        Dim blnAppendToPDFFile As Boolean = False
        Dim strMsgFile As String = ""
        Dim lngTotalItemsCount As Long = 0

        Dim strOutputFile As String = ""
        Dim strFileToProcess As String = ""
        Dim blnNeedToDelete As Boolean = False

        Dim strTmpPDFFolder As String = strDestinationFolder

        Dim strParentFileAttachProcess As String = ""
        Dim strSourceAttachments As String = ""
        Dim strParentFileNameAttachProcess As String = ""

        Dim strProgressInfo As String

        Dim intTotalFiles As Integer = 0

        Dim strFileName As String = ""

        ' The prefixes feed two outputs: progress text, and the per-file lines collected into
        ' strSourceFiles. A zip run uses the parent file's name as the line prefix, or no prefix
        ' when none is given.
        If Not blnZipFile Then
            strParentFileAttachProcess = "Attachment: "
            strParentFileNameAttachProcess = "Attachments to Pdf: "
        Else
            If strParentFileName <> "" Then
                strParentFileAttachProcess = strParentFileName & ": "
            Else
                strParentFileAttachProcess = ""
            End If
            strParentFileNameAttachProcess = "Zip to Pdf: "
        End If

        If My.Computer.FileSystem.DirectoryExists(strSourceFolder) Then
            Dim objDirInfo As DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strSourceFolder)
            If Not objDirInfo Is Nothing Then

                If strTmpPDFFolder = "" Then
                    ' With no destination given, output goes to a PDF subfolder of the source
                    ' folder. The ByRef destination is only set when that subfolder had to be
                    ' created.
                    strTmpPDFFolder = fncClearEndSlash(strSourceFolder) & "\PDF"
                    If Not My.Computer.FileSystem.DirectoryExists(strTmpPDFFolder) Then
                        My.Computer.FileSystem.CreateDirectory(strTmpPDFFolder)
                        strDestinationFolder = strTmpPDFFolder
                    End If
                    blnNeedToDelete = True
                End If

                lngTotalItemsCount = 0
                Dim objfileInfo As FileInfo
                Dim intCount As Integer
                Dim objFilesCollection As FileInfo() = objDirInfo.GetFiles()

                intTotalFiles = objFilesCollection.Count

                ' Files are processed in name order, which fixes both the progress numbering and
                ' the order in which converted PDFs are later merged.
                For Each objfileInfo In (From objfile In objFilesCollection Order By objfile.Name).ToArray

                    Dim blnIsParentFileFound As Boolean = False

                    intCount += 1

                    ' Cancellation is checked before each file; stopping marks the DoWork event as
                    ' cancelled but still runs the merge and return steps below on the files done
                    ' so far.
                    If BackgroundWorker1.CancellationPending Then
                        e.Cancel = True
                        Exit For
                    End If

                    strFileToProcess = objfileInfo.FullName

                    strFileName = fncGetFileName(strFileToProcess)

                    ' Names starting with "~$" are skipped even when their extension is supported.
                    If IsSupportedSourceFileFormatForDirectConversion(strFileToProcess) AndAlso Left(strFileName, 2) <> "~$" Then
                        ' For message-derived files the display name is rebuilt with a .msg or
                        ' .eml extension, so footers and lists show the message name instead of
                        ' the intermediate file name.
                        If IsMsgFile(objfileInfo.Name) Then
                            strFileName = GetFileNameWithoutExtension(strFileName) & ".msg"
                        ElseIf IsEmlFile(objfileInfo.Name) Then
                            strFileName = GetFileNameWithoutExtension(strFileName) & ".eml"
                        ElseIf IsOriginalMsgFile(objfileInfo.Name) Then
                            strFileName = GetMSGFileNameFromHTM(strFileName)
                        ElseIf IsOriginalEmlFile(objfileInfo.Name) Then
                            strFileName = GetEMLFileNameFromHTM(strFileName)
                        End If

                        strProgressInfo = strParentFileNameAttachProcess & intCount & " of " & intTotalFiles & " (" & GetFileName30characters(DecodeWindowFileName(strFileName)) & ")"
                        ' The progress value is the 1-based position in the sorted list, and the
                        ' total includes files that end up skipped.
                        BackgroundWorker1.ReportProgress(intCount, New ControlWithText(strProgressInfo, intTotalFiles, True))

                        ' Each output is a ".pdf.tmp" file named after the source file without its
                        ' extension, inside the temporary PDF folder.
                        strOutputFile = fncClearEndSlash(strTmpPDFFolder) & "\" & GetFileNameWithoutExtension(strFileToProcess) & ".pdf.tmp"

                        If IsSupportedSourceFileFormat(strFileToProcess) Then
                            If strParentFileName <> "" Then
                                ' The parent file is matched by name, ignoring case, and is not
                                ' converted again here; it joins the merge only through
                                ' strParentPDFfile.
                                If LCase(objfileInfo.Name) = LCase(strParentFileName) Then
                                    blnIsParentFileFound = True
                                End If
                            End If

                            If Not blnIsParentFileFound Then

                                ' FileToPDF is called with single mode off and may return a
                                ' different path if the target already existed, so the returned
                                ' path is the one recorded.
                                strConvertedFile = FileToPDF(strFileToProcess, strOutputFile, False)

                                If strConvertedFile <> "" Then
                                    If strReturnFiles = "" Then
                                        strReturnFiles = strConvertedFile
                                    Else
                                        strReturnFiles &= vbCrLf & strConvertedFile
                                    End If

                                    If strFileName <> "" Then

                                        ' The footer and the source list use the display name
                                        ' worked out above, not the temporary output name.
                                        PrintFileNameinFooter(strConvertedFile, strFileName)

                                        If strSourceAttachments = "" Then
                                            strSourceAttachments = strParentFileAttachProcess & strFileName
                                        Else
                                            strSourceAttachments &= vbCrLf & strParentFileAttachProcess & strFileName
                                        End If
                                    End If

                                    lngTotalItemsCount += 1
                                End If
                            End If
                        End If
                    End If
                Next

            End If
            objDirInfo = Nothing
        End If

        If strSourceAttachments <> "" Then
            ' The ByRef strSourceFiles accumulates across calls, so a caller can gather lines from
            ' several folders before merging.
            If strSourceFiles = "" Then
                strSourceFiles = strSourceAttachments
            Else
                strSourceFiles &= vbCrLf & strSourceAttachments
            End If
        End If

        Dim strMergeAttachmentsPDFFile As String = ""

        If blnOnePDF Then
            If strParentPDFfile <> "" Then
                If My.Computer.FileSystem.FileExists(strParentPDFfile) Then
                    strMergeAttachmentsPDFFile = fncGetFileName(strParentPDFfile)

                    Dim strDestinationParentPDFFile As String = ""

                    ' The parent PDF is copied into the working folder under its own name and put
                    ' at the front of the list, so it comes first in the merged result.
                    strDestinationParentPDFFile = fncClearEndSlash(strTmpPDFFolder) & "\" & strMergeAttachmentsPDFFile

                    If SafeFileCopy(strParentPDFfile, strDestinationParentPDFFile) Then
                        If strReturnFiles = "" Then
                            strReturnFiles = strDestinationParentPDFFile
                        Else
                            strReturnFiles = strDestinationParentPDFFile & vbCrLf & strReturnFiles
                        End If
                    End If
                End If
            End If

            Dim arrPDFFiles() As String = Split(strReturnFiles, vbCrLf)
            If arrPDFFiles.Count > 0 Then
                blnAppendToPDFFile = blnAppendToExistingPDFFile
                strMergedFile = strParentPDFfile

                If strMergedFile <> "" Then
                    ' The merge writes to the parent PDF path, and blnAppendToExistingPDFFile
                    ' decides whether it appends to that file; with no parent PDF path no merge is
                    ' attempted.
                    Call PerformPDFMerger(arrPDFFiles, strSourceFiles, strMergedFile, blnAppendToPDFFile, False)
                    strOutputFile = strMergedFile
                End If

            End If
        Else
            ' Without one-PDF mode the caller gets every converted path, joined with CRLF, in
            ' processing order.
            strOutputFile = strReturnFiles
        End If

        Return strOutputFile
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.FolderToPDF")
    End Function

    Public Function fncConvertImageToPDF(ByVal imageName As String, ByVal strImagePath As String, ByVal strOutputFile As String) As String
        On Error GoTo L1

        Dim strRet As String = ""
        Dim intImageWidth As Integer
        Dim intImageHeight As Integer

        ' TIFF files go through the multipage TIFF converter and return the requested path without
        ' checking that the file was written.
        If IsTiffFile(strImagePath) Then
            Dim objPDFManipulaor As New PdfManipulation2
            objPDFManipulaor.ConvertMultipageTifftoPdf(strImagePath, strOutputFile, CInt(objGlobalSettings.intOriginalSize), objGlobalSettings.intPaperSize, objGlobalSettings.intPaperOrientation)
            objPDFManipulaor = Nothing
            Return strOutputFile
        ElseIf IsiTextSupportedImageFormat(strImagePath) Then
            Dim objPDFManipulator2 As New PdfManipulation2
            ' The output path is taken from ImageToPDF, and the fallback below is used only if no
            ' file exists at that path.
            strOutputFile = objPDFManipulator2.ImageToPDF(strImagePath, strOutputFile, imageName, CInt(objGlobalSettings.intOriginalSize), objGlobalSettings.intPaperSize, objGlobalSettings.intPaperOrientation)
            objPDFManipulator2 = Nothing

            If Not My.Computer.FileSystem.FileExists(strOutputFile) Then
                GoTo L0
            Else
                Return strOutputFile
            End If
        End If


' This fallback is reached by formats that neither branch handles and by failed ImageToPDF output:
' the image is turned into a best-fit PNG, laid out in HTML and converted through Word.
L0:
        ' The width and height variables start at zero and are passed to ProcessImageToPNG, then
        ' used as the image size in the HTML.
        Dim strBestFitImage As String = mBestFitImage.ProcessImageToPNG(strImagePath, intImageWidth, intImageHeight, CInt(objGlobalSettings.intOriginalSize), objGlobalSettings.intPaperSize)
        ' An empty PNG path leaves the result as "", which FolderToPDF treats as a failed
        ' conversion.
        If strBestFitImage <> "" Then
            strRet = SaveImageToHTMLFile(imageName, strBestFitImage, intImageWidth, intImageHeight, strOutputFile, objGlobalSettings.intPaperSize, objGlobalSettings.intPaperOrientation, objGlobalSettings.intPDFOptimizedFor)
        End If

        Return strRet
        Exit Function
L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.fncConvertImageToPDF")
        Err.Clear()
    End Function

    Public Function SaveImageToHTMLFile(ByVal imageName As String, ByVal strImagePath As String, ByVal bestFitWidth As Integer, ByVal bestFitHeight As Integer, ByVal strOutputFile As String, Optional ByVal intPaperSize As Integer = -2, Optional ByVal intPaperOrientation As Integer = -2, Optional ByVal intOptimizedPDFFor As Integer = -2) As String
        On Error GoTo L1

        Dim strRet As String = ""
        ' A GUID name in the Windows temp folder keeps concurrent or repeated calls from
        ' overwriting each other's HTML file.
        Dim strTempOutputFile As String = fncClearEndSlash(GetWindowsTempFolder) & "\" & GenerateGUID() & ".htm"

        Dim strHTML As String = "<html>"
        strHTML &= vbCrLf & "<head>"
        ' The page is declared as windows-1252, and the image path is inserted as-is into the src
        ' attribute.
        strHTML &= vbCrLf & "<meta http-equiv=""Content-Type"" content=""text/html; charset=windows-1252"">"
        strHTML &= vbCrLf & "<title>Image</title>"
        strHTML &= vbCrLf & "</head>"
        strHTML &= vbCrLf & "<body>"
        strHTML &= vbCrLf & "<p>"

        ' A zero width means no best-fit size is known, so the image tag carries no size and keeps
        ' its natural dimensions; otherwise both width and height are set.
        If bestFitWidth = 0 Then
            strHTML &= vbCrLf & "<img border=""0"" src=""" & strImagePath & """>"
        Else
            strHTML &= vbCrLf & "<img border=""0"" src=""" & strImagePath & """ width=""" & bestFitWidth & """ height=""" & bestFitHeight & """>"
        End If


        strHTML &= vbCrLf & "</p>"
        strHTML &= vbCrLf & "</body>"
        strHTML &= vbCrLf & "</html>"

        My.Computer.FileSystem.WriteAllText(strTempOutputFile, strHTML, False)

        If strTempOutputFile <> "" Then
            If My.Computer.FileSystem.FileExists(strTempOutputFile) Then
                ' The HTML file is converted with the same Word routine as other documents,
                ' passing the best-fit size along with paper and optimisation settings.
                strRet = mWordAutomation.fncConvertRTF2WordDocuments(strTempOutputFile, strOutputFile, False, intPaperSize, intPaperOrientation, bestFitWidth, bestFitHeight, intOptimizedPDFFor)
            End If
        End If

        ' Deleting the temporary HTML ignores errors, so a leftover or locked file does not change
        ' the returned path.
        On Error Resume Next
        My.Computer.FileSystem.DeleteFile(strTempOutputFile)
        Err.Clear()

        Return strRet
        Exit Function
L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.SaveImageToHTMLFile")
        Err.Clear()
    End Function
End Module
