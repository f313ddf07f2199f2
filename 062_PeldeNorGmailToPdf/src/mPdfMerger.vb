' Merges a list of PDF and other files into one output PDF with GemBox.Pdf. It builds a nested
' bookmark tree from names that use " --- " between parent and child, and embeds inputs that
' cannot be opened as PDFs as file attachments. PerformPDFMerger parses a pipe-delimited command,
' applies the encrypted-PDF policy to entries tagged with ".PASSWORD", and hands the cleaned list
' to CombinePdfs. After CombinePdfs saves the output, it reopens the file from disk to embed the
' held-back encrypted PDFs and any attachments that CombinePdfs extracted from the inputs into a
' temporary folder. Later helpers stamp page numbers, captions, watermarks, Bates numbers and
' passwords onto a finished file and rename ".pdf.tmp" outputs to ".pdf". These steps read shared
' global settings objects (objGlobalSettings, PDFWatermark, PDFBates, PDFSecurity) rather than
' taking parameters.
Imports System.IO
Imports GemBox.Pdf
Imports GemBox.Pdf.Content
Imports GemBox.Pdf.Forms
Imports System.Threading
Imports System.Globalization


Public Module mPdfMerger
    Private Const SpaceAttachmentInBookmark As String = "     "
    ''' <summary>
    ''' Page_Start and Page_End wrap the page count that CombinePdfs appends to bookmark titles, so
    ''' "Report.pdf" with 4 pages becomes "Report.pdf (4 Pages)". GetBookmarkNameWithoutPagesTitle
    ''' strips the same pattern again.
    ''' </summary>
    Private Const Page_Start As String = "("
    Private Const Page_End As String = " Pages)"
    ''' <summary>
    ''' Suffix added to a path to flag a PDF that may be password protected. Every consumer removes
    ''' it with Replace before touching the file system.
    ''' </summary>
    Public Const CONST_PASSWORD_EXTENSION As String = ".PASSWORD"

    ''' <summary>
    ''' Command fields split on "|": 0 is a newline-separated input list, 1 is the newline-separated
    ''' bookmark names, 2 is the parent/output path, 3 is the bookmarks-from-first flag, 5 is the
    ''' append flag, 6 is the keep-temporary-files integer and 7 may be "CORN". Returns the final
    ''' output path, or Nothing when the command or parent path is empty or an error reaches L1.
    ''' correctPassword is passed by reference into CombinePdfs and the attachment step.
    ''' </summary>
    Public Function PerformPDFMerger(strCommand As String, Optional ByRef correctPassword As String = "") As String
        On Error GoTo L1

        Dim pdfList As String = ""
        Dim strBookmarkNames As String = ""
        Dim pdfParentFile As String = ""
        Dim blnAppendPdfToParent As Boolean
        Dim blnCallFromCorn As Boolean
        Dim intKeepTemporaryFiles As Integer = 0

        If strCommand = "" Then Return Nothing

        ' Fields 0 to 3 are read while errors still jump to L1, so a command with fewer than four
        ' fields ends in the handler and returns Nothing.
        Dim args() = Split(strCommand, "|")
        Dim pdfFilesList As String = ""

        Dim blnBookmarksFromFirstPDF As Boolean = False
        Dim blnIncludeParentPrefix As Boolean = True
        Dim strExistingAttachmentsOfPdf_folder As String = ""
        Dim strParentAttachmentsFolder As String = ""

        pdfList = args(0)
        strBookmarkNames = args(1)
        pdfParentFile = args(2)
        ' The parent path is truncated by the path helper and trimmed. If nothing is left, there
        ' is no output to write, so the merge stops here.
        pdfParentFile = Trim(fNZ(GetTruncatedFullFilePath(pdfParentFile), VariantType.Char))
        If pdfParentFile = "" Then Return Nothing

        ' The text is converted implicitly to Boolean, so "True", "False" or a number work, and
        ' anything else raises an error that goes to L1.
        blnBookmarksFromFirstPDF = args(3)

        ' From here on, errors are skipped, so missing or unconvertible optional fields keep their
        ' defaults: append off, keep-temp 0, no CORN.
        On Error Resume Next

        ' The append flag is taken only when UBound is at least 6, which means the command has
        ' seven or more fields.
        If Not UBound(args) < 6 Then
            blnAppendPdfToParent = args(5)
        End If
        ' Fields 6 and 7 are read only when the command has at least eight fields. Each read
        ' clears its own error, so a bad keep-temp value does not stop the CORN check.
        If Not UBound(args) < 7 Then
            On Error Resume Next
            intKeepTemporaryFiles = args(6)
            Err.Clear()
            On Error Resume Next
            pdfFilesList = args(7)
            ' CORN reverses where the parent is placed in the list below. It is also passed to
            ' CombinePdfs as blnSkipDeleteOfOriginalFile, so the input files are not deleted on
            ' this path.
            If pdfFilesList = "CORN" Then
                blnCallFromCorn = True
            End If
            Err.Clear()
        End If



        Dim isMerged As Boolean = False

        ' In append mode, the existing parent is put into the input list so its pages are merged
        ' too. Example without CORN: list "a.pdf", parent "p.pdf" and the bookmarks-from-first
        ' flag True gives "a.pdf" then "p.pdf". With CORN and the same flag, "p.pdf" comes first.
        If blnAppendPdfToParent Then
            If blnCallFromCorn Then
                If blnBookmarksFromFirstPDF Then
                    pdfList = pdfParentFile & vbNewLine & pdfList
                Else
                    pdfList = pdfList & vbNewLine & pdfParentFile
                End If
            Else
                If blnBookmarksFromFirstPDF Then
                    pdfList = pdfList & vbNewLine & pdfParentFile
                Else
                    pdfList = pdfParentFile & vbNewLine & pdfList
                End If
            End If
        End If

        ' CombinePdfs pairs entries by position: bookmark name x titles input x. A missing name
        ' leaves that input without a bookmark.
        Dim arrPdfList() = Split(pdfList, vbNewLine)
        Dim arrBookmarkNames() = Split(strBookmarkNames, vbNewLine)

        Dim strPdfWithPassword As String = ""

        Dim strPdfWithPasswordKey As String

        Dim i As Integer = 0

        Dim strPasswordDetectedPdfName As String = ""

        Dim strPdfPassword As String = ""

        ' i is advanced in step with the For Each so the current slot can be rewritten. Tagged
        ' entries whose untagged file does not exist are left unchanged, and CombinePdfs then
        ' finds no file for them.
        For Each strPdfWithPasswordKey In arrPdfList
            If InStr(strPdfWithPasswordKey, CONST_PASSWORD_EXTENSION) > 0 Then
                strPasswordDetectedPdfName = Replace(strPdfWithPasswordKey, CONST_PASSWORD_EXTENSION, "")
                If My.Computer.FileSystem.FileExists(strPasswordDetectedPdfName) Then
                    If mPDF.IsPdfPasswordProtected(strPasswordDetectedPdfName) Then
                        ' Policy 2 blanks a protected entry, so it is dropped from the merge
                        ' altogether. Policy 1 blanks it but queues its path in strPdfWithPassword
                        ' so the file is embedded whole after the merge. Any other policy strips
                        ' the tag so CombinePdfs tries to open it. The parent in append mode is
                        ' always kept for merging, whatever the policy.
                        If Not (objGlobalSettings.intEncryptedPdfPolicy = 2) Or ((strPasswordDetectedPdfName = Replace(pdfParentFile, CONST_PASSWORD_EXTENSION, "")) And blnAppendPdfToParent) Then
                            If Not (objGlobalSettings.intEncryptedPdfPolicy = 1) Or ((strPasswordDetectedPdfName = Replace(pdfParentFile, CONST_PASSWORD_EXTENSION, "")) And blnAppendPdfToParent) Then
                                arrPdfList(i) = strPasswordDetectedPdfName
                            Else
                                'The child PDF has password and it's detected
                                If strPdfWithPassword = "" Then
                                    strPdfWithPassword = strPasswordDetectedPdfName
                                Else
                                    strPdfWithPassword = strPdfWithPassword & vbNewLine & strPasswordDetectedPdfName
                                End If

                                arrPdfList(i) = ""
                            End If
                        Else
                            arrPdfList(i) = ""
                        End If
                    Else
                        ' A tagged file that turns out not to be protected is merged normally once
                        ' the tag is removed.
                        arrPdfList(i) = strPasswordDetectedPdfName
                    End If
                End If
            End If
            i = i + 1
        Next

        ' The tag is stripped from the parent only now, because the loop above compares the tagged
        ' form.
        pdfParentFile = Replace(pdfParentFile, CONST_PASSWORD_EXTENSION, "")

        If blnAppendPdfToParent Then
            ' If the ".pdf.tmp" parent is gone but its renamed ".pdf" exists, the merge appends to
            ' that finished file instead. Example: "Mail.pdf.tmp" missing but "Mail.pdf" present
            ' gives the parent "Mail.pdf".
            If Not My.Computer.FileSystem.FileExists(pdfParentFile) Then
                'if the file ends with .pdf.tmp
                If InStr(pdfParentFile, ".pdf.tmp") > 0 Then
                    Dim strFinalPDFName = ""
                    strFinalPDFName = Replace(pdfParentFile, ".pdf.tmp", ".pdf")
                    If My.Computer.FileSystem.FileExists(strFinalPDFName) Then
                        pdfParentFile = strFinalPDFName
                    End If
                End If
            End If
        Else
            ' When not appending, the overwrite-policy helper chooses the output path before
            ' anything is written.
            pdfParentFile = GetFileNamePathAfterOverwritePolicy(pdfParentFile)
        End If

        ' A nonzero keep-temp value becomes CreateNewOutputFileIfExisted. The attachments folder
        ' argument is filled by CombinePdfs the first time it extracts embedded files.
        ' pdfParentFile can come back changed when append mode picks a non-overwriting name.
        isMerged = mPdfMerger.CombinePdfs(blnAppendPdfToParent, arrPdfList, arrBookmarkNames, pdfParentFile, (intKeepTemporaryFiles <> 0), strExistingAttachmentsOfPdf_folder, correctPassword, blnCallFromCorn)

        Dim FoundAttachment As String = ""
        Dim FoundAttachmentFolder As String = ""
        Dim FoundStructureFolder As String = ""
        Dim FoundAttachmentConverted As String = ""
        Dim FoundFolderToAdd As String = ""

        If isMerged Then
            ' Encrypted inputs held back by policy 1 are embedded whole into the saved output,
            ' which is reopened from disk for this.
            If strPdfWithPassword <> "" Then
                Dim arrPdfsPasswordDetected() = Split(strPdfWithPassword, vbNewLine)
                EmbedAttachmentToExistingPdfFile(pdfParentFile, arrPdfsPasswordDetected)
            End If

            If strExistingAttachmentsOfPdf_folder <> "" Then
                ' Attachments pulled out of merged inputs are embedded now, after the output
                ' exists. The temporary folder is then deleted, and any deletion error is ignored.
                mPdfMerger.EmbedAttachmentsFromFolderToPdf(strExistingAttachmentsOfPdf_folder, pdfParentFile, correctPassword, True)

                On Error Resume Next
                My.Computer.FileSystem.DeleteDirectory(strExistingAttachmentsOfPdf_folder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                Err.Clear()
            End If


            If blnAppendPdfToParent Then
                'Copy file attachments FolderOnly ...
                If My.Computer.FileSystem.DirectoryExists(strParentAttachmentsFolder) Then
                    mPdfMerger.EmbedAttachmentsFromFolderToPdf(strParentAttachmentsFolder, pdfParentFile)
                    On Error Resume Next
                    My.Computer.FileSystem.DeleteDirectory(strParentAttachmentsFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                    Err.Clear()
                End If
            End If
        End If

        ' The output path is returned even when CombinePdfs reports failure. Nothing comes only
        ' from the early exits and the error handler.
        Return pdfParentFile

        Exit Function
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentMerger.Main")
        Return Nothing

    End Function

    Public Function GetFormattedSourceNameForMsgEml(strName As String) As String
        ' Removes the literal "  -.htm" (two leading spaces) wherever it occurs in the name. For
        ' example, "Mail.msg  -.htm" becomes "Mail.msg". On error, the handler runs and Nothing is
        ' returned.
        On Error GoTo L0

        Dim strTemp As String = strName

        strTemp = Replace(strTemp, "  -.htm", "")

        Return strTemp

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.GetFormattedSourceNameForMsgEml")

    End Function


    '## Function to merge several PDF files in the order that they are passed by array input


    Public Function CombinePdfs(blnAppendMode As Boolean, PdfFiles() As String, sourceFileNames() As String, ByRef pdfParentFile As String, CreateNewOutputFileIfExisted As Boolean, Optional ByRef strExistingAttachmentsOfPdf_folder As String = "", Optional ByRef ParentPdfPassword As String = "", Optional blnSkipDeleteOfOriginalFile As Boolean = False) As Boolean
        ' Inputs are processed in array order. Each existing file is opened through
        ' TryPasswordProtectedPDF. A file that opens has its own bookmarks removed, its form
        ' fields flattened and its embedded files extracted, then all its pages are cloned into
        ' OutputPdf and a bookmark is added. A file that does not open is embedded as an
        ' attachment instead. After the loop, the output is saved, append mode replaces the
        ' parent, and the inputs are deleted. The result is True only when this all completes for
        ' a non-empty array; an error goes to L4 and returns False.
        On Error GoTo L4

        Dim blnIsSuccess As Boolean = False

        Dim tempPdfDocument As PdfDocument = Nothing
        Dim pdfParentOutline As PdfOutline = Nothing
        Dim manageBookmark As PdfOutline = Nothing
        Dim pdfFirstPage As PdfPage = Nothing
        Dim OutputPdf As PdfDocument = Nothing
        Dim strSourceName As String = String.Empty

        Dim strBookmarkItem As String = ""
        Dim blnIsParentBookmark As Boolean = True


        Dim strTempMergedPDFPath As String = String.Empty

        Dim OriginalParentPDFFile As String = ""

        ' In append mode the parent is itself one of the inputs, so the merge is saved to a
        ' temporary file first and moved over the parent afterwards. Otherwise the output path is
        ' written directly.
        If blnAppendMode Then
            strTempMergedPDFPath = My.Computer.FileSystem.GetTempFileName()
        Else
            strTempMergedPDFPath = pdfParentFile
        End If

        OutputPdf = New PdfDocument()

        Dim PdfSaveOpts As PdfSaveOptions = New PdfSaveOptions()


        ' The output opens with the bookmark panel showing, and its metadata title is the output
        ' file name without its extension.
        OutputPdf.ViewerPreferences.NonFullScreenPageMode = PdfPageMode.UseOutlines
        OutputPdf.Info.Title = Path.GetFileNameWithoutExtension(pdfParentFile)
        OutputPdf.Info.Author = "Gmail to PDF Converter"
        OutputPdf.Info.Subject = "Merged PDF generated from Gmail to PDF Converter"
        OutputPdf.Info.Keywords = "Report, Merged PDF, " & Path.GetFileName(pdfParentFile)
        OutputPdf.Info.CreationDate = DateTime.Now

        Dim ParentFileTotalCount As Integer
        Dim tmpFullPath As String
        Dim bookmark As PdfOutline = Nothing
        Dim x As Integer
        Dim objPdfBookmarks As Collection = New Collection()

        Dim PdfSheetTitleName As String = ""
        Dim CorrectedParentPdfPassword As String = ""

        Dim clonedPages As PdfPages = Nothing
        Dim bookmarksDestinationType As PdfDestinationViewType = PdfDestinationViewType.FitPage


        ' An empty PdfFiles array skips all work, and the function returns False.
        ParentFileTotalCount = PdfFiles.Length
        If ParentFileTotalCount > 0 Then
            For x = 0 To PdfFiles.Length - 1
                tmpFullPath = PdfFiles(x)

                ' Reset for every input, so each non-parent file is tried with an empty password
                ' variable. The same variable is then passed on to attachment extraction.
                CorrectedParentPdfPassword = ""
                If Trim(fNZ(tmpFullPath, VariantType.Char)) <> "" Then

                    ' A ".pdf.tmp" path that no longer exists falls back to the same name ending
                    ' in ".pdf".
                    If Not My.Computer.FileSystem.FileExists(tmpFullPath) Then
                        tmpFullPath = Replace(tmpFullPath, ".pdf.tmp", ".pdf")
                    End If

                    If My.Computer.FileSystem.FileExists(tmpFullPath) Then
                        strSourceName = ""

                        ' sourceFileNames can be shorter than PdfFiles. The out-of-range read is
                        ' skipped, which leaves strSourceName empty, and an empty name means no
                        ' bookmark and no page-count suffix for that input.
                        On Error Resume Next
                        If sourceFileNames.Count > 0 Then
                            strSourceName = GetFormattedSourceNameForMsgEml(sourceFileNames(x))
                        End If
                        Err.Clear()
                        On Error GoTo L4

                        ' Only the parent in append mode is opened with the caller's password
                        ' variable. All other inputs use the per-file variable reset above.
                        If (blnAppendMode And (Replace(pdfParentFile, CONST_PASSWORD_EXTENSION, "") = tmpFullPath)) Then
                            mPDF.TryPasswordProtectedPDF(tempPdfDocument, tmpFullPath, ParentPdfPassword, False)
                        Else
                            mPDF.TryPasswordProtectedPDF(tempPdfDocument, tmpFullPath, CorrectedParentPdfPassword, False)
                        End If

                        ' Nothing here means the file could not be loaded as a PDF, so the Else
                        ' branch embeds the file itself into OutputPdf under its source name.
                        If tempPdfDocument IsNot Nothing Then
                            '## Avoid keeping legacy bookmarks in the ParentPDF
                            '## Remove existing bookmarks from the destination pdf
                            RemoveExistingBookmarks(tempPdfDocument)


                            '## Flatten the PDF's form fields to avoid the "remove temporary file" issues
                            FlattenInteractiveFormFieldsInPdf(tempPdfDocument)

                            '## Get number of pages of the pdf
                            Dim NumberPages As Integer = tempPdfDocument.Pages.Count

                            '## Copy all pages of the PDF into the output PDF document
                            If NumberPages > 0 Then

                                ' The suffix is added only when the setting is on, a name exists
                                ' and there are two or more pages. A one-page file keeps a plain
                                ' title.
                                If (objGlobalSettings.intAddPagesCountInBookmark <> 0) Then
                                    If strSourceName <> "" Then
                                        If NumberPages > 1 Then
                                            strSourceName = strSourceName & " " & Page_Start & NumberPages & Page_End
                                        End If
                                    End If
                                End If

                                ' The parent's own attachments stay inside its pages' document.
                                ' Every other input has its embedded files written to one shared
                                ' temporary folder, created on first need and returned by
                                ' reference. Each saved file is prefixed with the input's ".pdf"
                                ' name so files from different inputs do not overwrite each other.
                                If (Replace(pdfParentFile, CONST_PASSWORD_EXTENSION, "") <> tmpFullPath) Then
                                    'Scan and get all the existing embedded attachments from the merged pdf (but not the parent pdf) then embed them later once the merge operation is finished
                                    If (strExistingAttachmentsOfPdf_folder = "") Then
                                        'Create separate folder for this PDF file to avoid conflict attachment names
                                        strExistingAttachmentsOfPdf_folder = GetWindowsTempFolderGUID()
                                    End If
                                    If strExistingAttachmentsOfPdf_folder <> "" Then
                                        GetExistingAttachmentsFromPdf(tempPdfDocument, GetPdfNameWithoutTMP(tmpFullPath), strExistingAttachmentsOfPdf_folder, CorrectedParentPdfPassword)
                                    End If
                                End If

                                On Error Resume Next
                                ' A cloning failure is not sent to the handler. The Nothing check
                                ' below decides whether a bookmark is made for this input.
                                clonedPages = OutputPdf.Pages.Kids.AddClone(tempPdfDocument.Pages)

                                If clonedPages IsNot Nothing Then
                                    On Error GoTo L4
                                    ' The first cloned page is the destination of every bookmark
                                    ' created for this input.
                                    pdfFirstPage = clonedPages(0)

                                    If (objGlobalSettings.intAddBookmark <> 0) Then
                                        Dim childBookmark As PdfOutline = Nothing

                                        If strSourceName <> "" Then
                                            strBookmarkItem = ""
                                            '## Bookmark normal
                                            strBookmarkItem = Replace(strSourceName, ".msg.mhtml", ".msg")
                                            strBookmarkItem = Replace(strBookmarkItem, ".eml.mhtml", ".eml")
                                            If strBookmarkItem <> "" Then
                                                ' Hierarchy comes from " --- " in the name. An empty
                                                ' parent key means a top-level entry, unless the
                                                ' name starts with "Attachment:". Example:
                                                ' "Inbox.msg" becomes top level, while "Inbox.msg
                                                ' --- a.docx" becomes a child.
                                                PdfSheetTitleName = Trim(GetParentBookmarkKey(strBookmarkItem))
                                                If PdfSheetTitleName = "" Then
                                                    If Left(strSourceName, Len("Attachment:")) = "Attachment:" Then
                                                        blnIsParentBookmark = False
                                                    Else
                                                        blnIsParentBookmark = True
                                                    End If
                                                Else
                                                    blnIsParentBookmark = False
                                                End If
                                                ' A top-level entry becomes the current
                                                ' pdfParentOutline. The key collection is cleared so
                                                ' later children attach under this new entry and
                                                ' never under nodes from an earlier message.
                                                If blnIsParentBookmark Then
                                                    '## As it's NOT a child of a certain file, so we don't have to care its parent here
                                                    If childBookmark IsNot Nothing Then
                                                        pdfParentOutline = OutputPdf.Outlines.AddBefore(childBookmark, strBookmarkItem)
                                                    Else
                                                        pdfParentOutline = OutputPdf.Outlines.AddLast(strBookmarkItem)
                                                    End If

                                                    pdfParentOutline.SetDestination(pdfFirstPage, bookmarksDestinationType)
                                                    manageBookmark = Nothing

                                                    objPdfBookmarks.Clear()
                                                Else
                                                    PdfSheetTitleName = GetParentBookmarkKey(strBookmarkItem)
                                                    ' When the parent key itself ends in ".zip", an
                                                    ' intermediate node for the archive is created once.
                                                    ' It goes under its own stored parent if there is
                                                    ' one, otherwise under the current top-level entry.
                                                    ' It is stored under the archive key so later files
                                                    ' from the same archive nest under one node.
                                                    ' Example: "Mail.msg --- Files.zip --- a.txt" first
                                                    ' gets a "Files.zip"-derived node under "Mail.msg".
                                                    If GetExtensionNameFromFileName(PdfSheetTitleName) = ".zip" Then
                                                        '## Add to the last child bookmark if exists
                                                        bookmark = GetBookmarkKeyFromCollection(objPdfBookmarks, strBookmarkItem)
                                                        If bookmark Is Nothing Then
                                                            bookmark = GetBookmarkKeyFromCollection(objPdfBookmarks, PdfSheetTitleName)
                                                            If bookmark Is Nothing Then
                                                                bookmark = pdfParentOutline
                                                            End If
                                                            If bookmark IsNot Nothing Then
                                                                manageBookmark = bookmark.Outlines.AddLast(GetChildFileNameFromBookmarkKey(PdfSheetTitleName))
                                                                manageBookmark.SetDestination(pdfFirstPage, bookmarksDestinationType)
                                                            Else
                                                                manageBookmark = OutputPdf.Outlines.AddLast(GetChildFileNameFromBookmarkKey(PdfSheetTitleName))
                                                                manageBookmark.SetDestination(pdfFirstPage, bookmarksDestinationType)
                                                            End If

                                                            'Keep the corresponding bookmark name
                                                            'We'll have to refer the parent name in some cases when the bookmark is presented like: PdfParentName --- YYY.msg/XXX.pdf/ZZZ.doc, ...
                                                            If Not objPdfBookmarks.Contains(PdfSheetTitleName) Then
                                                                objPdfBookmarks.Add(manageBookmark, PdfSheetTitleName)
                                                            End If
                                                        End If
                                                    End If

                                                    ' The page-count suffix is removed before the
                                                    ' extension test, so "Note.msg (3 Pages)" still
                                                    ' counts as ".msg". The child node is placed under
                                                    ' its stored parent or under the current top-level
                                                    ' entry.
                                                    If (GetExtensionNameFromFileName(LCase(Trim(GetBookmarkNameWithoutPagesTitle(strBookmarkItem)))) = ".msg") Then
                                                        'If the bookmark is MSG, then don't allow to add child item
                                                        bookmark = GetBookmarkKeyFromCollection(objPdfBookmarks, strBookmarkItem)
                                                        If bookmark Is Nothing Then
                                                            bookmark = pdfParentOutline
                                                        End If
                                                        If bookmark IsNot Nothing Then
                                                            manageBookmark = bookmark.Outlines.AddLast(GetChildFileNameFromBookmarkKey(strBookmarkItem))
                                                            manageBookmark.SetDestination(pdfFirstPage, bookmarksDestinationType)
                                                        Else
                                                            manageBookmark = OutputPdf.Outlines.AddLast(GetChildFileNameFromBookmarkKey(strBookmarkItem))
                                                            manageBookmark.SetDestination(pdfFirstPage, bookmarksDestinationType)
                                                        End If
                                                        'Keep the corresponding bookmark name
                                                        'We'll have to refer the parent name in some cases when the bookmark is presented like: PdfParentName --- YYY.msg/XXX.pdf/ZZZ.doc, ...
                                                        If Not objPdfBookmarks.Contains(GetBookmarkNameWithoutPagesTitle(strBookmarkItem)) Then
                                                            objPdfBookmarks.Add(manageBookmark, GetBookmarkNameWithoutPagesTitle(strBookmarkItem))
                                                        End If
                                                    ElseIf (GetExtensionNameFromFileName(LCase(Trim(GetBookmarkNameWithoutPagesTitle(strBookmarkItem)))) = ".eml") Then
                                                        'If the bookmark is EML, then don't allow to add the bookmark children
                                                        bookmark = GetBookmarkKeyFromCollection(objPdfBookmarks, strBookmarkItem)
                                                        If bookmark Is Nothing Then
                                                            bookmark = pdfParentOutline
                                                        End If
                                                        If bookmark IsNot Nothing Then
                                                            manageBookmark = bookmark.Outlines.AddLast(GetChildFileNameFromBookmarkKey(strBookmarkItem))
                                                            manageBookmark.SetDestination(pdfFirstPage, bookmarksDestinationType)
                                                        Else
                                                            manageBookmark = OutputPdf.Outlines.AddLast(GetChildFileNameFromBookmarkKey(strBookmarkItem))
                                                            manageBookmark.SetDestination(pdfFirstPage, bookmarksDestinationType)
                                                        End If
                                                        'Keep the corresponding bookmark name
                                                        'We'll have to refer the parent name in some cases when the bookmark is presented like: PdfParentName --- YYY.msg/XXX.pdf/ZZZ.doc, ...
                                                        If Not objPdfBookmarks.Contains(GetBookmarkNameWithoutPagesTitle(strBookmarkItem)) Then
                                                            objPdfBookmarks.Add(manageBookmark, GetBookmarkNameWithoutPagesTitle(strBookmarkItem))
                                                        End If
                                                    Else
                                                        ' Any other file type gets a child node but is not
                                                        ' stored, so it can never become the parent of a
                                                        ' later entry.
                                                        bookmark = GetBookmarkKeyFromCollection(objPdfBookmarks, strBookmarkItem)
                                                        If bookmark Is Nothing Then
                                                            bookmark = pdfParentOutline
                                                        End If

                                                        If bookmark IsNot Nothing Then
                                                            manageBookmark = bookmark.Outlines.AddLast(GetChildFileNameFromBookmarkKey(strBookmarkItem))
                                                            manageBookmark.SetDestination(pdfFirstPage, bookmarksDestinationType)
                                                        Else
                                                            manageBookmark = OutputPdf.Outlines.AddLast(GetChildFileNameFromBookmarkKey(strBookmarkItem))
                                                            manageBookmark.SetDestination(pdfFirstPage, bookmarksDestinationType)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            '## Close the pdf file object
                            tempPdfDocument.Close()
                            ' Each input is closed before the next one is opened, so only the
                            ' output document stays open across iterations.
                            tempPdfDocument = Nothing
                        Else
                            '## If the input file is not PDF, then add it directly into this output file as an attachment
                            EmbedAttachmentToPdfDocument(OutputPdf, tmpFullPath, strSourceName)
                        End If
                    End If
                End If
            Next

            ' Errors go to the handler again, so a failed save reports the failure and returns
            ' False.
            On Error GoTo L4
            OutputPdf.Save(strTempMergedPDFPath, PdfSaveOpts)
            objPdfBookmarks.Clear()
            objPdfBookmarks = Nothing

            OutputPdf.Close()
            OutputPdf = Nothing

            'Now process the output files
            OriginalParentPDFFile = pdfParentFile

            ' The parent is replaced by the temporary merge. With the keep-temp flag off, the old
            ' parent is deleted, followed by a one-second pause. With it on, a non-overwriting
            ' name is chosen and returned through pdfParentFile.
            If blnAppendMode Then
                'Replace the newly source file with the existing original file to indicate that we have to override the original file with the final merged file
                If My.Computer.FileSystem.FileExists(strTempMergedPDFPath) Then
                    If Not CreateNewOutputFileIfExisted Then
                        If My.Computer.FileSystem.FileExists(pdfParentFile) Then
                            My.Computer.FileSystem.DeleteFile(pdfParentFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                            Thread.Sleep(1000)
                        End If
                    Else
                        pdfParentFile = GetFileNamePathWithoutOverwriting(pdfParentFile)
                    End If

                    ' The paths are compared case-insensitively. If they differ, the file at the
                    ' target is removed and the temporary merge is moved there with overwrite.
                    If LCase(strTempMergedPDFPath) <> LCase(pdfParentFile) Then
                        'As the two files are using different names/paths, we should copy overwrite then
                        If My.Computer.FileSystem.FileExists(pdfParentFile) Then
                            My.Computer.FileSystem.DeleteFile(pdfParentFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                            Thread.Sleep(1000)
                        End If
                        My.Computer.FileSystem.MoveFile(strTempMergedPDFPath, pdfParentFile, True)
                    End If
                End If
            End If

            ' Every input is deleted except the parent under its original or new name. Entries
            ' still carrying the password tag and blanked entries are also kept, since no file
            ' exists at those paths. Errors are ignored for each file, so one locked file does not
            ' stop the rest.
            If Not blnSkipDeleteOfOriginalFile Then
                '## Remove the original files from the list to avoid duplicate files
                Dim strPdfPath As String
                Dim parentPath As String = ""

                For Each strPdfPath In PdfFiles
                    If LCase(strPdfPath) <> LCase(pdfParentFile) And LCase(strPdfPath) <> LCase(OriginalParentPDFFile) Then
                        If InStr(strPdfPath, CONST_PASSWORD_EXTENSION) = 0 Then
                            If My.Computer.FileSystem.FileExists(strPdfPath) Then
                                On Error Resume Next
                                parentPath = My.Computer.FileSystem.GetParentPath(strPdfPath)
                                My.Computer.FileSystem.DeleteFile(strPdfPath)
                                Err.Clear()
                            End If
                        End If

                    End If
                Next
            End If

            ' Success is set only after saving, replacing and cleanup have finished. An error
            ' before this point returns the default False.
            blnIsSuccess = True
        End If

        CombinePdfs = blnIsSuccess
        Exit Function
L4:
        ' The handler message includes the bookmark being built and both paths, to show which
        ' input and which stage failed.
        subGlobalErrorHandler(Err.Description & vbNewLine & strBookmarkItem & vbNewLine & "outputPath=" & pdfParentFile & vbNewLine & "strTempMergedPDFPath=" & strTempMergedPDFPath & vbNewLine & "blnAppendMode=" & CStr(blnAppendMode), Err.Number, Erl, "mPDFMerger.CombinePdfs")
    End Function


    '## Try to embed .docx, .pdf, .xlsx files and all the attachment files in the internal Saved_Attachments_Folder to the output PDF
    Public Function EmbedAttachmentToPdfDocument(ByRef document As PdfDocument, strAttachmentFile As String, strCaption As String) As Boolean
        ' Adds one file to an open document's embedded files. The attachment name is the file name
        ' with diacritics removed, and the description is the caption or, when the caption is
        ' empty, that name. Files without an extension are not embedded. A failed Add is skipped,
        ' leaving attachment as Nothing so no properties are set.
        On Error GoTo L0

        Dim attachment As PdfFileSpecification = Nothing
        Dim strFileExtension As String = ""
        Dim isAttachmentsAdded As Boolean = False
        Dim strName As String = ""

        If My.Computer.FileSystem.FileExists(strAttachmentFile) Then
            strFileExtension = mFileHandling.GetExtensionNameFromFileName(strAttachmentFile)

            If strFileExtension <> "" Then
                strName = mFileHandling.fncGetFileName(strAttachmentFile)
                strName = mFileHandling.RemoveDiacritics(strName)

                On Error Resume Next
                ' Add returns a key/value pair, and its Value is the file specification whose
                ' properties are set below.
                attachment = document.EmbeddedFiles.Add(strAttachmentFile).Value
                Err.Clear()
                On Error GoTo L0

                If attachment IsNot Nothing Then
                    If strCaption = "" Then
                        strCaption = strName
                    End If

                    attachment.Description = strCaption
                    attachment.Name = strName
                End If
            End If
        End If

        If isAttachmentsAdded Then
            document.PageMode = PdfPageMode.UseAttachments
        End If

        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDFMerger.EmbedAttachmentToPdfDocument")
    End Function

    '## Some old PDFs may contains interactive form fields, but Gembox PDF library will have problems and bugs with interactive forms. PDF are not full strength to display the MSG file constent but free of interactive form fields, so we need to get rid of this forms if possible
    Private Sub FlattenInteractiveFormFieldsInPdf(ByRef document As PdfDocument)
        ' Errors are ignored throughout, so a field that fails to draw is skipped and the others
        ' continue. The setting FlattenFormFields = 0 turns the step off, and documents without
        ' fields return at once.
        On Error Resume Next

        If objGlobalSettings.FlattenFormFields = 0 Then Exit Sub
        If document.Form.Fields.Count = 0 Then Exit Sub

        ' When the document asks viewers to rebuild appearances, each field's appearance is
        ' refreshed first so the drawn content matches the current field values.
        Dim needAppearances As Boolean = document.Form.NeedAppearances

        ' An explicit enumerator is used so Continue Do can skip fields. It is disposed after the
        ' loop.
        Dim fields = document.Form.Fields.GetEnumerator()

            Do While fields.MoveNext()

                Dim field As PdfField = fields.Current

                ' Push buttons are left alone. Fields without an appearance form have nothing to
                ' draw and are skipped.
                If field.FieldType = PdfFieldType.PushButton Then

                    Continue Do

                End If

                If needAppearances Then

                    field.Appearance.Refresh()

                End If

                Dim appearanceForm As PdfForm = field.Appearance.[Get]()

                If appearanceForm Is Nothing Then

                    Continue Do

                End If

                On Error Resume Next
                ' Draws the field's appearance into its page's content, so what the field shows
                ' becomes part of the page itself.
                field.Page.Content.DrawAnnotation(field)

            Loop

        fields.Dispose()
        Err.Clear()
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDFMerger.FlattenInteractiveFormFieldsInPdf")
    End Sub


    ''' <summary>
    ''' The helper finds the text between a reverse-searched "(" and " Pages)". That "(n Pages)"
    ''' text is then removed and the rest is trimmed, so "Mail.msg (3 Pages)" becomes "Mail.msg".
    ''' </summary>
    Private Function GetBookmarkNameWithoutPagesTitle(strBookmarkName As String) As String
        On Error GoTo L0

        Dim strPagesCount As String = ""
        Dim strFinalBookmarkName As String = ""

        strPagesCount = mFileHandling.GetContentBetweenTwoPhrasesRev(strBookmarkName, Page_Start, Page_End)

        strFinalBookmarkName = Trim(Replace(strBookmarkName, Page_Start & strPagesCount & Page_End, ""))

        Return strFinalBookmarkName

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.GetBookmarkNameWithoutPagesTitle")

    End Function


    ''' <summary>
    ''' A name without " --- " is returned trimmed. Otherwise the helper's text after the separator
    ''' is returned, which becomes the title of the node shown under its parent.
    ''' </summary>
    Private Function GetChildFileNameFromBookmarkKey(strBookmarkName As String) As String
        On Error GoTo L0

        Dim strFinalResults As String = ""

        Dim intChildSepIndex As Integer = 0


        intChildSepIndex = InStrRev(strBookmarkName, " --- ")
        If intChildSepIndex > 0 Then
            strFinalResults = mFileHandling.GetContentAfterPhrase(strBookmarkName, " --- ")
        Else
            strFinalResults = strBookmarkName
        End If

        Return Trim(strFinalResults)

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDFMerger.GetChildFileNameFromBookmarkKey")
    End Function

    ''' <summary>
    ''' Looks up the node stored under the name's parent key. For "Mail.msg --- a.pdf" it looks up
    ''' "Mail.msg". A name without a separator has an empty key, which is normally absent, so the
    ''' result is Nothing.
    ''' </summary>
    Private Function GetBookmarkKeyFromCollection(colBookmarks As Collection, strBookmarkName As String) As PdfOutline
        On Error GoTo L0

        Dim parentBookmarkKeyName As String = ""
        Dim pdfBookmark As PdfOutline = Nothing

        parentBookmarkKeyName = GetParentBookmarkKey(strBookmarkName)
        If colBookmarks.Contains(parentBookmarkKeyName) Then
            pdfBookmark = colBookmarks.Item(parentBookmarkKeyName)
        End If

        Return pdfBookmark

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDFMerger.GetBookmarkKeyFromCollection")
    End Function


    ''' <summary>
    ''' Returns the trimmed text before " --- " found by the reverse-search helper, or "" when there
    ''' is no separator. CombinePdfs uses this both to decide between top-level and child and as the
    ''' key for finding the parent node.
    ''' </summary>
    Private Function GetParentBookmarkKey(strBookmarkName As String) As String
        On Error GoTo L0

        Dim strFinalResults As String = ""

        Dim intChildSepIndex = 0

        intChildSepIndex = InStrRev(strBookmarkName, " --- ")
        If intChildSepIndex > 0 Then
            strFinalResults = mFileHandling.GetContentBeforePhraseRev(strBookmarkName, " --- ")
        End If

        Return Trim(strFinalResults)

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDFMerger.GetParentBookmarkKey")
    End Function


    ''' <summary>
    ''' Writes each embedded file of docPdf into strFolder as "&lt;pdf name&gt;_&lt;attachment
    ''' name&gt;", with the attachment name made valid for Windows. Members are reached late-bound
    ''' through Object.
    ''' </summary>
    Private Sub GetExistingAttachmentsFromPdf(docPdf As PdfDocument, filename As String, strFolder As String, CorrectPassword As String)
        On Error GoTo L0


        If docPdf Is Nothing Then Exit Sub

        Dim strFile As String = ""
        Dim strExtension As String = ""

        If docPdf.EmbeddedFiles.Count > 0 Then
            '## Enumerates items of the collection
            For Each item As Object In docPdf.EmbeddedFiles
                Dim attachment As Object = item.Value

                Dim name As Object = attachment.Description
                If name Is Nothing OrElse Not name.EndsWith(attachment.Name, StringComparison.Ordinal) Then
                    name = attachment.Name
                End If

                Dim EmbeddedFile As Object = attachment.EmbeddedFile

                strFile = fncClearEndSlash(strFolder) & "\" & filename & "_" & GetValidWindowsFileName(attachment.Name)
                ' At 260 characters or more, the name part is shortened by the 50-character helper
                ' and the original extension is put back. For example, an attachment
                ' "Quarterly....xlsx" keeps ".xlsx" after shortening.
                If Len(strFile) >= 260 Then
                    strExtension = GetExtensionNameWithoutDotFromFileName(attachment.Name)
                    If strExtension <> "" Then
                        strExtension = "." & strExtension
                    End If
                    strFile = fncClearEndSlash(strFolder) & "\" & filename & "_" & GetFileName50characters(GetValidWindowsFileName(GetFileNameWithoutExtension(attachment.Name))) & strExtension
                End If

                ' FileMode.Create overwrites an existing file of the same name. The Using blocks
                ' close both streams even if copying fails.
                Using sourceStream As Object = EmbeddedFile.OpenRead()
                    Using outputStream As FileStream = New FileStream(strFile, FileMode.Create)
                        sourceStream.CopyTo(outputStream)
                    End Using
                End Using
            Next
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description & vbNewLine & vbNewLine & "strFile=" & strFile, Err.Number, Erl, "mPDFMerger.GetExistingAttachmentsFromPdf")
    End Sub

    ''' <summary>
    ''' Creates, if needed, a subfolder with a 5-character random name under the application temp
    ''' folder and returns its path. On error the result is empty, and CombinePdfs then skips
    ''' extraction.
    ''' </summary>
    Private Function GetWindowsTempFolderGUID() As String
        Dim tempFolder As String = ""
        On Error GoTo L0

        tempFolder = fncClearEndSlash(GetWindowsTempPTPCFolder()) & "\" & GenerateRandomString(5)

        If Not My.Computer.FileSystem.DirectoryExists(tempFolder) Then
            My.Computer.FileSystem.CreateDirectory(tempFolder)
        End If

        Return tempFolder
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.GetWindowsTempFolderGUID")
    End Function

    ''' <summary>
    ''' Top-level outlines are removed from the last index to the first, so each RemoveAt leaves the
    ''' indexes still to be visited unchanged.
    ''' </summary>
    Private Sub RemoveExistingBookmarks(ByRef objPdfDoc As PdfDocument)
        On Error GoTo L0

        Dim intBookmarkCount As Integer = objPdfDoc.Outlines.Count

        If intBookmarkCount > 0 Then
            Dim i As Integer
            For i = intBookmarkCount - 1 To 0 Step -1
                objPdfDoc.Outlines.RemoveAt(i)
            Next
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDFMerger.RemoveExistingBookmarks")
    End Sub


    ''' <summary>
    ''' Opens the finished file once and applies, in this order: page numbers, title caption,
    ''' watermark, Bates stamp and password. It saves in place only if a step succeeded.
    ''' SuccessPassword returns the password that opened the file. On error the document is closed
    ''' before the handler runs.
    ''' </summary>
    Public Sub AddPageNumberAndFooterCaption(strPdfFile As String, Optional strToPrintHeaderName As String = "", Optional ByRef SuccessPassword As String = "")
        On Error GoTo L0

        Dim isHeaderTextAdded As Boolean = False
        Dim IsPasswordAllowAdd As Boolean = False
        Dim blnAddWatermark As Boolean = False
        Dim blnAddBates As Boolean = False
        Dim blnAddFooterNameSkipFirstPage As Boolean = False
        Dim IsAllowAdd As Boolean = False
        Dim PdfDoc As PdfDocument = Nothing
        Dim CorrectedPDFFilePasswordStr As String = ""
        Dim strPdfPath As String = ""

        ' The ".pdf.PASSWORD" replace runs first. "x.pdf.tmp.PASSWORD" does not contain that text,
        ' so it is handled by the second replace and becomes "x.pdf.tmp".
        strPdfPath = Replace(strPdfFile, ".pdf.PASSWORD", ".pdf")
        strPdfPath = Replace(strPdfPath, ".pdf.tmp.PASSWORD", ".pdf.tmp")
        If Not My.Computer.FileSystem.FileExists(strPdfPath) Then Exit Sub

        '1005.8: We now process the Add Page Number and Add Footer Caption only in the final step
        isHeaderTextAdded = (objGlobalSettings.intAddPageNumber <> 0)

        'Add Footer Title Caption
        If Trim(objGlobalSettings.strTitleCaption) <> "" Then
            ' The caption is added only when the caption text is not blank and its setting is on.
            blnAddFooterNameSkipFirstPage = (objGlobalSettings.intAddTitleCaption <> 0)
        End If

        'Process stamp Bates
        If Trim(PDFBates.BatesTemplateName) <> "" Then
            blnAddBates = True
        End If

        ' An image watermark needs a path. A text watermark needs at least one non-blank line once
        ' all lines are joined.
        If PDFWatermark.WatermarkType = enWatermarkType.Image Then
            If PDFWatermark.WatermarkImagePath <> "" Then
                blnAddWatermark = True
            End If
        ElseIf PDFWatermark.WatermarkType = enWatermarkType.Text Then
            If PDFWatermark.watermarkText IsNot Nothing Then

                Dim strTest = Trim(String.Join(vbNewLine, PDFWatermark.watermarkText))

                If strTest <> "" Then
                    blnAddWatermark = True
                End If
            End If
        End If


        IsPasswordAllowAdd = IsPasswordApplied()

        IsAllowAdd = isHeaderTextAdded Or blnAddFooterNameSkipFirstPage Or blnAddWatermark Or blnAddBates Or IsPasswordAllowAdd

        ' If no step is enabled, the file is not opened at all.
        If Not IsAllowAdd Then

        Else
            If Not mPDF.TryPasswordProtectedPDF(PdfDoc, strPdfPath, CorrectedPDFFilePasswordStr, False) Then
                Exit Sub
            End If

            SuccessPassword = CorrectedPDFFilePasswordStr

            If isHeaderTextAdded Then
                mPDF.AddPageNumberToPdf(PdfDoc)
                isHeaderTextAdded = True
            End If

            If blnAddFooterNameSkipFirstPage Then
                ' Passes whether page numbers were stamped, so the caption step knows they are
                ' already on the pages.
                mPDF.AddTitleCaption(PdfDoc, isHeaderTextAdded)
            End If

            If blnAddWatermark Then
                ' Each flag is replaced by its step's result, so a step that failed does not count
                ' toward saving.
                blnAddWatermark = mPDF.AddWatermarkToPdf(PdfDoc, PDFWatermark)
            End If

            If blnAddBates Then
                blnAddBates = mPDF.AddBatesToPdf(PdfDoc, PDFBates)
            End If

            ' The password is applied last, after every content change to the document.
            If IsPasswordAllowAdd Then
                IsPasswordAllowAdd = mPDF.ApplyPasswordToPdf(PdfDoc, PDFSecurity, False)
            End If


            ' Recomputed from the step results, so the file is saved only when at least one step
            ' reported success.
            IsAllowAdd = isHeaderTextAdded Or blnAddFooterNameSkipFirstPage Or blnAddWatermark Or blnAddBates Or IsPasswordAllowAdd
            If IsAllowAdd Then
                PdfDoc.Save()
            End If

            PdfDoc.Close()
            PdfDoc = Nothing
        End If

        Exit Sub
L0:
        If PdfDoc IsNot Nothing Then
            PdfDoc.Close()
        End If
        PdfDoc = Nothing

        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mPDFMerger.AddPageNumber")
    End Sub

    ''' <summary>
    ''' Loads the PDF from disk without a password and adds each existing file that has an
    ''' extension. Descriptions are "Attachment 1", "Attachment 2" and so on, and names are the file
    ''' names with diacritics removed. The file is saved in place and True returned only if at least
    ''' one file qualified. An empty array returns False at once.
    ''' </summary>
    Public Function EmbedAttachmentToExistingPdfFile(strPdfFile As String, strAttachments() As String) As Boolean
        On Error GoTo L1

        If strAttachments.Count = 0 Then Exit Function

        Dim bResults As Boolean = False

        Dim objPdfDocument As PdfDocument = Nothing
        objPdfDocument = PdfDocument.Load(strPdfFile)
        Dim attachment As PdfFileSpecification = Nothing
        Dim strFileExtension As String = ""
        Dim strAttachment As String = ""
        Dim sum As Integer = 0
        Dim countAttachments As Integer = 0
        Dim strName As String = ""
        Dim intAttachmentsAdded As Integer = 0
        Dim attachment_title As String = ""

        For Each strAttachment In strAttachments
            If My.Computer.FileSystem.FileExists(strAttachment) Then
                strFileExtension = mFileHandling.GetExtensionNameFromFileName(strAttachment)

                If strFileExtension <> "" Then
                    countAttachments = countAttachments + 1

                    strName = mFileHandling.fncGetFileName(strAttachment)
                    strName = mFileHandling.RemoveDiacritics(strName)

                    On Error Resume Next
                    attachment = objPdfDocument.EmbeddedFiles.Add(strAttachment).Value
                    Err.Clear()
                    On Error GoTo L1

                    If attachment IsNot Nothing Then
                        ' sum counts only successful adds, so the numbering has no gaps. If the
                        ' second of three files fails to add, the others become "Attachment 1" and
                        ' "Attachment 2".
                        attachment_title = "Attachment " & CStr(sum + 1)

                        attachment.Description = attachment_title
                        attachment.Name = strName

                        sum = sum + 1
                    End If
                End If
            End If
        Next

        ' Opening with the attachments panel shown makes the embedded files visible, and the file
        ' is saved in place only in this case.
        If countAttachments > 0 Then
            objPdfDocument.PageMode = PdfPageMode.UseAttachments
            objPdfDocument.Save()

            bResults = True
        End If

        objPdfDocument.Close()
        objPdfDocument = Nothing

        Return bResults


        Exit Function
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.EmbedAttachmentToExistingPdfFile")
    End Function

    ''' <summary>
    ''' Copies each existing file into the folder under a name built by GetAttachmentNameFormat.
    ''' Example: prefix "Mail" and "a.docx" give "Mail.pdf --- a.docx". If that name is taken, "_"
    ''' and a random number from 11 to 99 go before the extension, giving for example "Mail.pdf ---
    ''' a_42.docx". The path is then truncated and copied with overwrite on.
    ''' </summary>
    Public Function CopyAttachmentsToDestinationFolder(strDestinationFolder As String, strAttachments() As String, Optional strAttachmentPrefix As String = "") As String
        On Error GoTo L0

        Dim strAttachment As String = ""
        Dim strNewFile As String = ""
        Dim FileTitle As String = ""

        For Each strAttachment In strAttachments
            If My.Computer.FileSystem.FileExists(strAttachment) Then
                FileTitle = fncGetFileName(strAttachment)
                FileTitle = GetAttachmentNameFormat(strAttachmentPrefix, FileTitle)

                strNewFile = fncClearEndSlash(strDestinationFolder) & "\" & FileTitle
                If My.Computer.FileSystem.FileExists(strNewFile) Then
                    'Use a random suffix to prevent overwriting an existing file
                    strNewFile = fncClearEndSlash(strDestinationFolder) & "\" & GetFileNameWithoutExtension(FileTitle) & "_" & GetRandom(11, 99) & GetExtensionNameFromFileName(FileTitle)
                End If

                strNewFile = GetTruncatedFullFilePath(strNewFile)

                My.Computer.FileSystem.CopyFile(strAttachment, strNewFile, True)
            End If
        Next

        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailToPDFManipulation.CopyAttachmentsToDestinationFolder")
    End Function

    ''' <summary>
    ''' The bytes are read into a memory stream, so the image does not keep the file open, and the
    ''' file can be deleted and rewritten below. Errors are cleared and the result is False.
    ''' </summary>
    Public Function RotateJPEGFromExifTag(ByVal sImageFilePath As String) As Boolean
        On Error GoTo L0

        Dim rotateType As RotateFlipType = RotateFlipType.RotateNoneFlipNone
        Dim pi As Drawing.Imaging.PropertyItem

        Dim bmp As Drawing.Bitmap = CType(Drawing.Image.FromStream(New MemoryStream(File.ReadAllBytes(sImageFilePath))), Drawing.Bitmap)
        Dim propertyItems As Drawing.Imaging.PropertyItem() = bmp.PropertyItems
        Dim blnRotated As Boolean = False
        For Each pi In propertyItems
            ' The property with id &H112 is read as a 16-bit value. Values 3, 6 and 8 map to turns
            ' of 180, 90 and 270 degrees. Value 1 and any other value leave the image unchanged.
            If pi.Id = &H112 Then
                Dim orientation As Int16 = BitConverter.ToInt16(pi.Value, 0)
                Select Case orientation
                    Case 1
                        rotateType = RotateFlipType.RotateNoneFlipNone
                    Case 3
                        rotateType = RotateFlipType.Rotate180FlipNone
                    Case 6
                        rotateType = RotateFlipType.Rotate90FlipNone
                    Case 8
                        rotateType = RotateFlipType.Rotate270FlipNone
                End Select
            End If
        Next

        ' Only a needed rotation rewrites the file: the original is deleted and the rotated bitmap
        ' is saved as JPEG to the same path, which gives a True result.
        If rotateType <> RotateFlipType.RotateNoneFlipNone Then
            bmp.RotateFlip(rotateType)
            File.Delete(sImageFilePath)
            bmp.Save(sImageFilePath, Drawing.Imaging.ImageFormat.Jpeg)
            blnRotated = True
        End If

        Return blnRotated
L0:
        Err.Clear()
    End Function


    ''' <summary>
    ''' Lists the top-level files in the folder and embeds all of them into the existing PDF through
    ''' EmbedAttachmentToExistingPdfFile, which saves the file in place.
    ''' </summary>
    Public Function EmbedAttachmentsFromFolderToPdf(strTempFolder As String, OriginDestinationFile As String, Optional ByRef SuccessPassword As String = "", Optional blnSourceNameFromFileName As Boolean = False) As String
        On Error GoTo L0

        If strTempFolder <> "" Then
            Dim arrAttachFiles As String()
            arrAttachFiles = GetAllFilesInArrayFromFolder(strTempFolder)
            ' The array is never empty. A missing or empty folder yields one empty entry, and the
            ' embed step skips it because no file exists at that path.
            If arrAttachFiles.Count > 0 Then
                OriginDestinationFile = EmbedAttachmentToExistingPdfFile(OriginDestinationFile, arrAttachFiles)
            End If
        End If

        Return OriginDestinationFile

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.EmbedAttachmentsFromFolderToPdf")
    End Function


    ''' <summary>
    ''' Collects the full paths of the files directly in the folder, without subfolders, joined by
    ''' newlines and then split into an array. A missing folder gives an array holding one empty
    ''' string.
    ''' </summary>
    Public Function GetAllFilesInArrayFromFolder(strTempFolder As String) As Object
        On Error GoTo L0

        Dim strAttachFiles As String = ""

        If My.Computer.FileSystem.DirectoryExists(strTempFolder) Then
            Dim dirInfo As System.IO.DirectoryInfo
            dirInfo = My.Computer.FileSystem.GetDirectoryInfo(strTempFolder)

            If dirInfo IsNot Nothing Then
                Dim objFileInfo As System.IO.FileInfo
                For Each objFileInfo In dirInfo.GetFiles()
                    If strAttachFiles = "" Then
                        strAttachFiles = objFileInfo.FullName
                    Else
                        strAttachFiles = strAttachFiles & vbNewLine & objFileInfo.FullName
                    End If

                Next
            End If
        End If

        Return Split(strAttachFiles, vbNewLine)


L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.GetAllFilesInArrayFromFolder")
    End Function

    ''' <summary>
    ''' Returns early on an empty folder path and on an empty or Nothing output path. Otherwise it
    ''' embeds the folder's unsupported attachments into the existing PDF.
    ''' </summary>
    Public Sub EmbedUnsupportedAttachmentsToPdf(strAttachmentsTempFolderPath As String, OriginDestinationFile As String)
        On Error GoTo L0

        If strAttachmentsTempFolderPath = "" Then Exit Sub
        If OriginDestinationFile Is Nothing Then Exit Sub
        If OriginDestinationFile = "" Then Exit Sub

        Dim arrUnsupportedAttachFiles As String()
        arrUnsupportedAttachFiles = GetUnsupportedAttachmentsInfo(strAttachmentsTempFolderPath)

        EmbedAttachmentToExistingPdfFile(OriginDestinationFile, arrUnsupportedAttachFiles)

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.EmbedUnsupportedAttachmentsToPdf")
    End Sub


    ''' <summary>
    ''' A file is selected only if all of these hold: its name lacks "Untitled Attachment",
    ''' IsSupportedSourceFileFormat rejects it, the embed-original-format setting is nonzero, and
    ''' its name lacks " ---". The paths are returned as a newline split, which is one empty string
    ''' when nothing is selected.
    ''' </summary>
    Public Function GetUnsupportedAttachmentsInfo(strAttachmentFolderPath As String) As Object
        On Error GoTo L0

        Dim strUnsupportedAttachFiles As String = ""
        Dim intAttachmentFiles As Integer = 0

        '## Collect the attachments which cannot be converted
        If My.Computer.FileSystem.DirectoryExists(strAttachmentFolderPath) Then
            Dim dirInfo As System.IO.DirectoryInfo
            dirInfo = My.Computer.FileSystem.GetDirectoryInfo(strAttachmentFolderPath)

            If dirInfo IsNot Nothing Then
                intAttachmentFiles = dirInfo.GetFiles().Count
                Dim objFileInfo As System.IO.FileInfo
                For Each objFileInfo In dirInfo.GetFiles()
                    If (InStr(objFileInfo.Name, "Untitled Attachment") = 0) Then
                        If Not IsSupportedSourceFileFormat(objFileInfo.Name) Then
                            If objGlobalSettings.intEmbedUnsupportedAttachmentsInOriginalFormat Then

                                '## Only add the original attachments to the .pdf file, no need to include converted files
                                If (InStr(objFileInfo.Name, " ---") = 0) Then

                                    If strUnsupportedAttachFiles = "" Then
                                        strUnsupportedAttachFiles = objFileInfo.FullName
                                    Else
                                        strUnsupportedAttachFiles = strUnsupportedAttachFiles & vbNewLine & objFileInfo.FullName
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next
            End If
        End If

        Return Split(strUnsupportedAttachFiles, vbNewLine)

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.GetUnsupportedAttachmentsInfo")
    End Function

    ''' <summary>
    ''' Removes the password tag, applies the final stamps and password in place, then renames
    ''' ".pdf.tmp" to ".pdf". Returns Nothing if the file does not exist. If the renamed path does
    ''' not exist afterwards, the path as it was before renaming is returned.
    ''' </summary>
    Public Function ProcessPasswordAction(strOutputPDFFile As String, Optional blnDeleteTempFile As Boolean = True, Optional ByRef SuccessPassword As String = "") As String
        On Error GoTo L0

        Dim strFinalOutputPath As String = ""

        'Replace PASSWORD in case detect
        strOutputPDFFile = Replace(strOutputPDFFile, CONST_PASSWORD_EXTENSION, "")

        If Not My.Computer.FileSystem.FileExists(strOutputPDFFile) Then Return Nothing

        AddPageNumberAndFooterCaption(strOutputPDFFile, , SuccessPassword)

        strFinalOutputPath = RenameOutputTmpToPdf(strOutputPDFFile)

        If Not My.Computer.FileSystem.FileExists(strFinalOutputPath) Then
            strFinalOutputPath = strOutputPDFFile
        End If

        Return strFinalOutputPath

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.ProcessPasswordAction")
    End Function

    ''' <summary>
    ''' True when the open password is enabled and non-empty, or when the permissions password is
    ''' enabled and non-empty. GoTo L0 skips the second test once the first qualifies. An error
    ''' returns False.
    ''' </summary>
    Public Function IsPasswordApplied() As Boolean
        On Error GoTo L1

        Dim blnIsAddPassword As Boolean

        If PDFSecurity.blnOpenPassword Then
            If PDFSecurity.strOpenPassword <> "" Then
                blnIsAddPassword = True
                GoTo L0
            End If
        End If

        If PDFSecurity.blnPermissionsPassword Then
            If PDFSecurity.strPermissionsPassword <> "" Then
                blnIsAddPassword = True
            End If
        End If

L0:
        Return blnIsAddPassword
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.IsPasswordApplied")
    End Function

    ''' <summary>
    ''' "C:\out\Mail.pdf.tmp" has its last extension removed; any existing "C:\out\Mail.pdf" is
    ''' deleted, the temp file is renamed, and that new path is returned. A path ending in something
    ''' other than ".pdf", such as "C:\out\Mail.xyz", gets ".pdf" appended. Paths ending in ".pdf",
    ''' and missing files, come back unchanged. The suffix checks ignore case.
    ''' </summary>
    Public Function RenameOutputTmpToPdf(strTempPath As String) As String
        On Error GoTo L1
        Dim strTargetPDFName = strTempPath
        Dim strParentFolder As String = ""
        Dim strFinalPDFName As String = ""
        Dim strPdfWithTmpRenamed As String = ""

        If My.Computer.FileSystem.FileExists(strTempPath) Then
            If Right(LCase(strTempPath), Len(".pdf.tmp")) = ".pdf.tmp" Then
                strPdfWithTmpRenamed = GetFilePathWithoutExtensionGeneric(strTempPath)
                strFinalPDFName = fncGetFileName(strPdfWithTmpRenamed)

                If My.Computer.FileSystem.FileExists(strPdfWithTmpRenamed) Then
                    On Error Resume Next
                    ' Deleting an existing target first keeps the rename from colliding with it. A
                    ' failed delete is ignored, and the rename is still attempted.
                    SafeFileDelete(strPdfWithTmpRenamed)
                    Err.Clear()
                End If


                If My.Computer.FileSystem.FileExists(strTempPath) Then
                    ' SafeFileRename receives only the new file name, so the file stays in its
                    ' folder, and the returned path is rebuilt from that folder.
                    SafeFileRename(strTempPath, strFinalPDFName)
                    strParentFolder = fncGetFolderPath(strTempPath)
                    strTargetPDFName = fncClearEndSlash(strParentFolder) & "\" & strFinalPDFName
                End If
            ElseIf Right(LCase(strTempPath), Len(".pdf")) <> ".pdf" Then
                strFinalPDFName = fncGetFileName(strTempPath) & ".pdf"

                strPdfWithTmpRenamed = strTempPath & ".pdf"
                If My.Computer.FileSystem.FileExists(strPdfWithTmpRenamed) Then
                    On Error Resume Next
                    SafeFileDelete(strPdfWithTmpRenamed)
                    Err.Clear()
                End If

                If My.Computer.FileSystem.FileExists(strTempPath) Then
                    SafeFileRename(strTempPath, strFinalPDFName)
                    strParentFolder = fncGetFolderPath(strTempPath)
                    strTargetPDFName = fncClearEndSlash(strParentFolder) & "\" & strFinalPDFName
                End If
            End If
        End If

        Return strTargetPDFName
        Exit Function
L1:
        subGlobalErrorHandler(Err.Description & vbNewLine & "Outputfile=" & strTempPath & vbNewLine & "strFinalPDFName=" & strFinalPDFName, Err.Number, Erl, "FileToPDFMain.RenameOutputTmpToPdf")
    End Function
    ''' <summary>
    ''' True when the message contains "password" in any case. Otherwise the result is True only
    ''' when IsEnglishOS returns False, so on those systems every message is treated as a password
    ''' failure.
    ''' </summary>
    Public Function CheckIfPasswordIncorrect(strErrorMessage As String) As Boolean
        On Error GoTo L0

        Dim isIncorrectPassword As Boolean = False

        If InStr(LCase(strErrorMessage), "password") > 0 Then
            isIncorrectPassword = True
        Else
            isIncorrectPassword = Not mPdfMerger.IsEnglishOS
        End If
        Return isIncorrectPassword
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "CheckIfPasswordIncorrect")
    End Function
    ''' <summary>
    ''' Returns only the file name, with ".pdf.tmp" turned into ".pdf". For example,
    ''' "C:\t\Mail.pdf.tmp" gives "Mail.pdf".
    ''' </summary>
    Public Function GetPdfNameWithoutTMP(strPdfFileName As String) As String
        On Error GoTo L0

        Dim strFinalPdfName As String = ""

        strFinalPdfName = fncGetFileName(strPdfFileName)
        strFinalPdfName = Replace(strFinalPdfName, ".pdf.tmp", ".pdf")

        Return strFinalPdfName
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetPdfNameWithoutTMP")
    End Function
    ''' <summary>
    ''' Uses the LCID of the culture of the installed operating system UI, not the current user's
    ''' culture. Returns False for every LCID listed below in its commented language group, and True
    ''' for any other, including those not listed.
    ''' </summary>
    Public Function IsEnglishOS() As Boolean
        On Error GoTo L0

        Dim blnIsEnglishOS As Boolean = True

        Dim objOsCulture As Object = CultureInfo.InstalledUICulture.LCID

        Select Case objOsCulture
            Case 3076, 5124, 2052, 4100, 1028
                'Chinese
                blnIsEnglishOS = False
            Case 1030
                'Danish (Denmark)
                blnIsEnglishOS = False
            Case 1043, 2067
                'Dutch
                blnIsEnglishOS = False
            Case 1035
                'Finland
                blnIsEnglishOS = False
            Case 1036, 2060, 3084, 5132, 4108
                'France
                blnIsEnglishOS = False
            Case 1031, 2055, 3079, 5127, 4103
                'German
                blnIsEnglishOS = False
            Case 1032
                'Greek (Greece)
                blnIsEnglishOS = False
            Case 1040, 2064
                'Italy
                blnIsEnglishOS = False
            Case 1041
                'Japan
                blnIsEnglishOS = False
            Case 1042
                'Korea
                blnIsEnglishOS = False
            Case 1086, 2110
                'Malay
                blnIsEnglishOS = False
            Case 1046, 2070
                'Portugal
                blnIsEnglishOS = False
            Case 3082, 1034, 11274, 16394, 13322, 9226, 5130, 7178,
                     12298, 4106, 18442, 2058, 19466, 6154, 10250, 20490,
                     15370, 17418, 14346, 8202
                'Spanish
                blnIsEnglishOS = False
            Case 1053, 2077
                'Swedish
                blnIsEnglishOS = False
            Case 1055
                'Turkish
                blnIsEnglishOS = False
            Case 1025, 5121, 15361,
                     3073, 2049, 11265,
                     13313, 12289, 4097,
                     6145, 8193, 16385,
                     10241, 7169, 14337,
                     9217
                'Arabic
                blnIsEnglishOS = False
            Case 1045
                'Polish
                blnIsEnglishOS = False
            Case Else
                blnIsEnglishOS = True
        End Select

        Return blnIsEnglishOS
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "IsEnglishOS")
    End Function

    ''' <summary>
    ''' An empty prefix leaves the name unchanged. Otherwise the prefix is made to end in ".pdf",
    ''' ignoring case, and joined with " --- ". For example, "Mail.msg" and "a.docx" give
    ''' "Mail.msg.pdf --- a.docx", and "Mail.PDF" keeps its ending. The separator is the same one
    ''' the bookmark helpers parse and GetUnsupportedAttachmentsInfo filters on.
    ''' </summary>
    Public Function GetAttachmentNameFormat(strPrefix As String, strAttachmentName As String) As String
        'Also apply to EML
        On Error GoTo L0

        Dim strFinalAttachmentName As String = strAttachmentName

        If strPrefix <> "" Then
            If LCase(GetExtensionNameFromFileName(strPrefix)) <> ".pdf" Then
                strPrefix = strPrefix & ".pdf"
            End If

            strFinalAttachmentName = strPrefix & " --- " & strAttachmentName
        End If

        Return strFinalAttachmentName

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailToPDFManipulation.GetAttachmentNameFormat")
    End Function

    ''' <summary>
    ''' Holds a file name together with the file's raw bytes.
    ''' </summary>
    Public Class FileContent
        Public Property Name As String
        Public Property Content As Byte()
    End Class

End Module
