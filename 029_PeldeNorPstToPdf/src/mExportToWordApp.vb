' Turns an email item and its attachments into PDF output. SaveEmailToHtml writes the email body
' to a temporary HTML file and, when an attachment export mode is set, saves the attachments into
' a temporary folder. AttachmentsToPDF picks the output folder from the export mode and settings
' and hands that folder to ConvertAttachmentsToPDF. That routine runs toPDF on each file and,
' outside SaveAsPDF mode, merges the results into one PDF. Images go through fncConvertImageToPDF,
' which can fall back to wrapping the image in a generated HTML page via SaveImageToHTMLFile. The
' module-level mode intAttachmentType, the shared objGlobalSettings and module-level strings such
' as the temp folder, subject and prefix steer every step, and each routine sends runtime errors
' to subGlobalErrorHandler.
Imports PeldeNor.PstToPdfHelper

Public Module mExportToWordApp
    ''' <summary>
    ''' Only a non-empty destination path triggers any work, and the path itself is used for nothing
    ''' beyond that check. The result is "0" when saving attachments reports "0"; otherwise the
    ''' function falls through with the default String value, Nothing. The attachment temp folder is
    ''' passed back through the ByRef strAttachmentTempFolder and is also kept in the module-level
    ''' strAttachmentsTempFolder for later steps.
    ''' </summary>
    Public Function SaveEmailToHtml(ouiItem As Object, strDestinationFilePath As String, Optional ByVal blnDeleteAttachmentFolderIfExists As Boolean = False, Optional blnMergeMode As Boolean = False, Optional ByRef strAttachmentTempFolder As String = "") As String
        On Error GoTo CatchError

        Dim strEmailTempFileName As String = ""
        If strDestinationFilePath <> "" Then

            ' Builds the HTML body with inline CID image references rewritten to file paths. The
            ' later FileExists check on the returned path decides whether attachments are
            ' processed at all.
            strHTMLTempPathForEmail = ReplaceinlineImageCIDToFilePath(ouiItem, "")

            strEmailTempFileName = GetDefaultNameForAttachment(ouiItem)

            ' Reset so that a previous email's folder is not carried over when this email has no
            ' HTML file or the mode is None.
            strAttachmentsTempFolder = ""

            If My.Computer.FileSystem.FileExists(strHTMLTempPathForEmail) Then
                If intAttachmentType <> enPDFExportMode.None Then
                    Dim strGUID As String
                    strGUID = GenerateGUID()
                    Dim strAttachmentFolderPath As String = fncClearEndSlash(fncGetTempPath())
                    Dim blnSingleMode As Boolean = True
                    Dim blnUseGUID As Boolean = False
                    ' Forces deletion of an existing attachment folder whatever the caller passed.
                    ' The parameter is ByVal, so the caller's own value is unaffected.
                    blnDeleteAttachmentFolderIfExists = True
                    ' Saves the attachments under the temp path with a fresh GUID, single mode on
                    ' and GUID naming off. The returned folder path is what AttachmentsToPDF later
                    ' converts.
                    strAttachmentsTempFolder = subSaveAttachmentsToFolder(ouiItem, strAttachmentFolderPath, strGUID, blnSingleMode, blnUseGUID, False, blnDeleteAttachmentFolderIfExists, strHTMLTempPathForEmail, False)
                    ' A "0" result is treated as a stop signal and forwarded unchanged to the
                    ' caller.
                    If strAttachmentsTempFolder = "0" Then Return "0"
                    strAttachmentTempFolder = strAttachmentsTempFolder
                End If
            End If
        End If
        Exit Function

CatchError:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MSOffice.SaveEmailToHtml")
    End Function
    ''' <summary>
    ''' Chooses where attachment PDFs go and delegates the conversion. The destination base comes
    ''' from strParentMergedPDFPath when it is given, otherwise from DestinationFile: its parent
    ''' folder plus a base name derived from it. Returns whatever ConvertAttachmentsToPDF returns,
    ''' or an empty string when the temp folder path is empty or missing.
    ''' </summary>
    Public Function AttachmentsToPDF(
        ByVal DestinationFile As String,
        ByVal strAttachmentsTempFolderPath As String,
        ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker,
        ByRef e As System.ComponentModel.DoWorkEventArgs,
        intEmailCounter As Integer, Optional ByVal strParentMergedPDFPath As String = "", Optional ByRef strSourceFilesInFolder As String = "", Optional ByVal blnOutputRawPDFOnly As Boolean = False, Optional ByRef intConvertedPdfs As Integer = 0, Optional ByRef strDestinationAttachmentsFolder As String = "") As String
        On Error GoTo CatchError

        ' Without loaded settings nothing is done and the default value, Nothing, is returned.
        If objGlobalSettings Is Nothing Then Exit Function

        Dim strAttachmentPDF As String = ""
        ' Cleared up front so the ByRef output stays empty unless the sub-folder branch below sets
        ' it.
        strDestinationAttachmentsFolder = ""

        If strAttachmentsTempFolderPath <> "" Then
            If My.Computer.FileSystem.DirectoryExists(strAttachmentsTempFolderPath) Then

                Dim strDestinationFolder As String = ""
                Dim strEmailPDFFileName As String
                'Convert all attachments in folder to PDF
                If strParentMergedPDFPath = "" Then
                    strDestinationFolder = fncClearEndSlash(GetParentFolderFromChildFolderPath(DestinationFile))
                    strEmailPDFFileName = GetFileNameWithoutExtension(GetFolderNameFromPath(DestinationFile))
                Else
                    strDestinationFolder = fncClearEndSlash(GetParentFolderFromChildFolderPath(strParentMergedPDFPath))
                    strEmailPDFFileName = GetFileNameWithoutExtension(GetFolderNameFromPath(strParentMergedPDFPath))
                End If

                ' Only the SaveAsPDF/merged modes and ShortcutsExport change the folder; any other
                ' mode keeps the folder computed above.
                Select Case intAttachmentType
                    Case enPDFExportMode.SaveAsPDF, enPDFExportMode.ShortcutsExportMerged
                        'group all into 1 attachments 
                        If objGlobalSettings.intOutputToSubFolder <> 0 Then
                            ' Sub-folder named after the email. For example, folder C:\Out with
                            ' email name Mail gives C:\Out\Mail, which is then suffixed below.
                            Dim strCreatingFolder As String = ""
                            strCreatingFolder = fncClearEndSlash(strDestinationFolder) & "\" & strEmailPDFFileName
                            If objGlobalSettings.intOutputEmailPDFToSubFolder <> 0 Then
                                ' Passes the suffix length (5 for "_PDFs", 17 for
                                ' "_Attachments_PDFs") so truncation can leave room for the suffix
                                ' appended on the next line.
                                strCreatingFolder = GetTruncatedFullFolderPath(strCreatingFolder, Len("_PDFs"))
                                strDestinationFolder = fncClearEndSlash(strCreatingFolder) & "_PDFs"
                            Else
                                strCreatingFolder = GetTruncatedFullFolderPath(strCreatingFolder, Len("_Attachments_PDFs"))
                                strDestinationFolder = fncClearEndSlash(strCreatingFolder) & "_Attachments_PDFs"
                            End If
                            ' Only this branch reports the destination folder back to the caller.
                            strDestinationAttachmentsFolder = strDestinationFolder
                        Else
                            strDestinationFolder = fncClearEndSlash(strDestinationFolder)
                        End If
                    Case enPDFExportMode.ShortcutsExport
                        ' Shortcuts mode gets no destination folder. toPDF uses the destination
                        ' folder only in SaveAsPDF mode and otherwise writes to the temp path.
                        strDestinationFolder = ""
                End Select

                If strDestinationFolder <> "" Then
                    If Not My.Computer.FileSystem.DirectoryExists(strDestinationFolder) Then
                        ' Switches to inline error handling for the directory creation. A failure
                        ' clears the error and leaves with the default return value, so no
                        ' conversion runs. This handler stays active for the rest of the function.
                        On Error Resume Next
                        My.Computer.FileSystem.CreateDirectory(strDestinationFolder)
                        If Err.Number <> 0 Then
                            Err.Clear()
                            Exit Function
                        End If
                    End If
                End If
                ' DestinationFile is passed as the email PDF path that the merge step uses. The
                ' ByRef caption list and counter come back through this call.
                strAttachmentPDF = ConvertAttachmentsToPDF(strAttachmentsTempFolderPath, strDestinationFolder, DestinationFile, BackgroundWorker1, e, intEmailCounter, strSourceFilesInFolder, blnOutputRawPDFOnly, intConvertedPdfs)
            End If
        End If

        Return strAttachmentPDF
        Exit Function
CatchError:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.AttachmentsToPDF")
    End Function

    ''' <summary>
    ''' Converts every file in the attachment folder one at a time. For each success it collects the
    ''' PDF path and an "Attachment: name" caption into newline-separated lists. In SaveAsPDF mode
    ''' the newline-joined list of individual PDFs is the result. In the shortcut modes,
    ''' PerformPDFMerger merges the list into one file and its returned path is the result.
    ''' intConvertedPdfs counts successes, and strSourceFilesInFolder receives the caption list.
    ''' </summary>
    Public Function ConvertAttachmentsToPDF(strAttachmentFolderPath As String, strDestinationFolderPath As String, strEmailPDFFilePath As String, ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, intEmailCounter As Integer, Optional ByRef strSourceFilesInFolder As String = "", Optional ByVal blnOutputRawPDFOnly As Boolean = False, Optional ByRef intConvertedPdfs As Integer = 0)
        On Error GoTo CatchError
        Dim strFilePDF As String = ""
        Dim strAttachmentFilePDFList As String = ""
        Dim ListOfSourceFiles As String = ""
        Dim strFinalMergedPDF As String = ""
        Dim DestinationFile As String = ""
        Dim blnDeleteMergedAttachments As Boolean = False
        Dim strFinalMergedPSPath As String = ""
        Dim strchildOutputFile As String = ""
        Dim strMessage As String
        Dim lngAttachmentCounter As Integer = 0
        Dim lngTotalAttachmentCount As Integer = 0
        Dim filePath As String = ""
        Dim strExceptList As String = ""
        Dim spListOfExemptedFiles As New cSingleList
        Dim strStatus As String = ""
        Dim strSpecialRelationOutlookFile As String = ""
        If My.Computer.FileSystem.DirectoryExists(strAttachmentFolderPath) = True Then
            ' ExtLst.txt in the attachment folder holds file names separated by CRLF. They are
            ' loaded into spListOfExemptedFiles, and the file itself is skipped by the loop.
            filePath = fncClearEndSlash(strAttachmentFolderPath) & "\ExtLst.txt"
            If My.Computer.FileSystem.FileExists(filePath) Then
                strExceptList = My.Computer.FileSystem.ReadAllText(filePath)
                spListOfExemptedFiles.FromString(strExceptList, vbCrLf)
            End If

            Dim objDir As System.IO.DirectoryInfo
            Dim objFile As System.IO.FileInfo

            objDir = My.Computer.FileSystem.GetDirectoryInfo(strAttachmentFolderPath)

            If Not objDir Is Nothing Then
                ' Reset before counting so the ByRef counter reflects only this folder.
                intConvertedPdfs = 0

                ' The total includes ExtLst.txt when it is present, so progress text such as 3/4
                ' can count that file.
                lngTotalAttachmentCount = objDir.GetFiles.Count
                For Each objFile In objDir.GetFiles
                    lngAttachmentCounter += 1
                    ' Cancellation is checked once per file. Files already converted stay in the
                    ' lists, and the merge step after the loop still runs with them.
                    If BackgroundWorker1.CancellationPending Then
                        'abort and handle cancellation if necessary
                        e.Cancel = True
                        Exit For
                    End If
                    If objFile.Name <> "ExtLst.txt" Then
                        ' Maps the file name to the .msg or .eml name it relates to, for the
                        ' progress text and caption. Other files keep their own name.
                        strSpecialRelationOutlookFile = objFile.Name
                        If IsMsgFile(strSpecialRelationOutlookFile) Then
                            strSpecialRelationOutlookFile = GetFileNameWithoutExtension(strSpecialRelationOutlookFile) & ".msg"
                        ElseIf IsEmlFile(strSpecialRelationOutlookFile) Then
                            strSpecialRelationOutlookFile = GetFileNameWithoutExtension(strSpecialRelationOutlookFile) & ".eml"
                        ElseIf IsOriginalMsgFile(strSpecialRelationOutlookFile) Then
                            strSpecialRelationOutlookFile = GetMSGFileNameFromHTM(strSpecialRelationOutlookFile)
                        ElseIf IsOriginalEmlFile(strSpecialRelationOutlookFile) Then
                            strSpecialRelationOutlookFile = GetEMLFileNameFromHTM(strSpecialRelationOutlookFile)
                        End If

                        strMessage = lngAttachmentCounter & "/" & lngTotalAttachmentCount & " attachments converted to PDF. Working on '" & GetFileName30characters(strSpecialRelationOutlookFile) & "'"

                        ' The progress value is the 1-based file index; the status object carries
                        ' the message and the total count.
                        BackgroundWorker1.ReportProgress(lngAttachmentCounter, New ControlWithText(strMessage, lngTotalAttachmentCount, ControlWithText.eStatusBar.Normal, "", ""))

                        'Loop all attachments in attachments folder
                        strFilePDF = toPDF(objFile, strDestinationFolderPath, spListOfExemptedFiles, blnOutputRawPDFOnly, False)
                        ' An empty result means the file was skipped or failed. It is then left
                        ' out of both lists and the counter.
                        If strFilePDF <> "" Then
                            If intAttachmentType = enPDFExportMode.SaveAsPDF Then
                                'AddEmailBodyToIndividualPDFAttachment
                                If objGlobalSettings.AddEmailBodyToIndividualPDFAttachment <> 0 Then
                                    ' Two-line caption. With intEmailAtEnd set it reads
                                    ' "Attachment: a.docx" then "Email: Subject"; otherwise the
                                    ' email line comes first.
                                    Dim strAddEmailMessage As String = "Email: " & strEmailSubjectFromAddin
                                    Dim strAddAttachmentMessage As String = "Attachment: " & objFile.Name
                                    If objGlobalSettings.intEmailAtEnd <> 0 Then
                                        strAddAttachmentMessage = strAddAttachmentMessage & vbCrLf & strAddEmailMessage
                                    Else
                                        strAddAttachmentMessage = strAddEmailMessage & vbCrLf & strAddAttachmentMessage
                                    End If
                                    Dim strCombineEmailCommand As String = ""
                                    ' Pipe-separated command for PerformPDFMerger: email PDF path,
                                    ' caption, attachment PDF, the email-at-end flag, then fixed
                                    ' fields. Math.Abs(CInt(True)) turns the True value of -1 into
                                    ' 1. Free-text fields go through
                                    ' EncodeFriendlyCommandParameter, while the flags are written
                                    ' raw.
                                    strCombineEmailCommand = EncodeFriendlyCommandParameter(strEmailPDFFilePath) & "|" & EncodeFriendlyCommandParameter(strAddAttachmentMessage) & "|" & EncodeFriendlyCommandParameter(strFilePDF) & "|" & objGlobalSettings.intEmailAtEnd & "|0|" & Math.Abs(CInt(True)) & "|0|CORN|"

                                    PerformPDFMerger(strCombineEmailCommand)
                                End If
                            End If

                            ' Newline-joined list; for example, two successes give "a.pdf" &
                            ' vbCrLf & "b.pdf". Both the merger and the single-file copy below
                            ' consume this format.
                            If strAttachmentFilePDFList = "" Then
                                strAttachmentFilePDFList = strFilePDF
                            Else
                                strAttachmentFilePDFList = strAttachmentFilePDFList & vbCrLf & strFilePDF
                            End If

                            intConvertedPdfs = intConvertedPdfs + 1

                            If ListOfSourceFiles = "" Then
                                ListOfSourceFiles = "Attachment: " & strSpecialRelationOutlookFile
                            Else
                                ListOfSourceFiles = ListOfSourceFiles & vbCrLf & "Attachment: " & strSpecialRelationOutlookFile
                            End If
                        End If
                    End If
                Next
            End If
            objDir = Nothing
        End If

        ' Merged mode writes to <destination>\<email name>_AttachmentsMerged.pdf, deleting any old
        ' copy first, and passes the email PDF as the merger's last path argument. For example,
        ' email C:\Out\Mail.pdf with destination C:\Out\Mail_PDFs gives
        ' C:\Out\Mail_PDFs\Mail_AttachmentsMerged.pdf.
        If intAttachmentType = enPDFExportMode.ShortcutsExportMerged Then
            strFinalMergedPDF = fncClearEndSlash(strDestinationFolderPath) & "\" & GetFileNameWithoutExtension(strEmailPDFFilePath) & "_AttachmentsMerged" & ".pdf"
            SafeFileDelete(strFinalMergedPDF)
            blnDeleteMergedAttachments = False
            strFinalMergedPSPath = strEmailPDFFilePath
        ElseIf intAttachmentType = enPDFExportMode.ShortcutsExport Then
            strFinalMergedPDF = strEmailPDFFilePath
            blnDeleteMergedAttachments = True
            strFinalMergedPSPath = ""
            Dim strAddEmailMessage As String = "Email: " & strEmailSubjectFromAddin
            If objGlobalSettings.intEmailAtEnd <> 0 Then
                ListOfSourceFiles = ListOfSourceFiles & vbCrLf & strAddEmailMessage
            Else
                ListOfSourceFiles = strAddEmailMessage & vbCrLf & ListOfSourceFiles
            End If
        End If

        If intAttachmentType <> enPDFExportMode.SaveAsPDF Then
            ' With at most one converted PDF in merged mode there is nothing to merge. The single
            ' path, with its ".PASSWORD" marker stripped, is copied to the final name, and the
            ' list is cleared so the merger is skipped.
            If intConvertedPdfs <= 1 Then
                If intAttachmentType = enPDFExportMode.ShortcutsExportMerged Then
                    strAttachmentFilePDFList = Replace(strAttachmentFilePDFList, ".PASSWORD", "")
                    strFinalMergedPDF = GetTruncatedFullFilePath(strFinalMergedPDF)
                    SafeFileCopy(strAttachmentFilePDFList, strFinalMergedPDF)
                    strAttachmentFilePDFList = ""
                    strchildOutputFile = strFinalMergedPDF
                End If
            End If
            'Combine Attachment PDFs
            If strAttachmentFilePDFList <> "" Then
                Dim strCombineAttachmentPDFCommand As String = ""
                ' Same field order as the per-attachment command: PDF list, caption list, target,
                ' email-at-end flag, 0, delete flag as 0 or 1, 0, and the email PDF path or empty.
                strCombineAttachmentPDFCommand = EncodeFriendlyCommandParameter(strAttachmentFilePDFList) & "|" & EncodeFriendlyCommandParameter(ListOfSourceFiles) & "|" & EncodeFriendlyCommandParameter(strFinalMergedPDF) & "|" & objGlobalSettings.intEmailAtEnd & "|0|" & Math.Abs(CInt(blnDeleteMergedAttachments)) & "|0|" & EncodeFriendlyCommandParameter(strFinalMergedPSPath) & "|"
                strchildOutputFile = PerformPDFMerger(strCombineAttachmentPDFCommand)

            End If
        Else
            ' SaveAsPDF returns the newline-joined list of individual PDFs, which is empty when
            ' none converted or the folder was missing.
            strchildOutputFile = strAttachmentFilePDFList
        End If
        strSourceFilesInFolder = ListOfSourceFiles

        Return strchildOutputFile

CatchError:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.ConvertAttachmentsToPDF")
    End Function
    ''' <summary>
    ''' Converts one attachment and returns the path of its PDF. In SaveAsPDF mode the target is
    ''' &lt;destination&gt;\&lt;prefix&gt;&lt;name&gt;.pdf. Other modes use a temp path
    ''' &lt;temp&gt;\&lt;name&gt;_&lt;six random digits&gt; with no extension. The result is empty
    ''' for unsupported or exempt formats, and for word-unfriendly formats other than PDF. Source
    ''' PDFs are copied or used in place rather than converted, and their returned path carries a
    ''' ".PASSWORD" suffix.
    ''' </summary>
    Private Function toPDF(ByVal objFile As System.IO.FileInfo, ByVal strDestinationFolderPath As String, dicExemptedList As cSingleList, blnOutputOnlyRawPDF As Boolean, Optional ByVal blnSingleMode As Boolean = True)
        On Error GoTo CatchError
        Dim strAttachmentFilePDF As String = ""
        Dim strOutputFileName As String = ""
        'not zip file and msg/eml file
        If IsSupportedSourceFileFormat(objFile.Name) And IsExemptedFileFormat(objFile.Name) = False Then
            If IsWordUnfriendlyFileFormat(objFile.Name) = False Then
                If intAttachmentType = enPDFExportMode.SaveAsPDF Then
                    strOutputFileName = GetFileNameWithoutExtension(objFile.Name)
                    If strAttachmentPrefix <> "" Then
                        strOutputFileName = strAttachmentPrefix & strOutputFileName
                    End If
                    strAttachmentFilePDF = fncClearEndSlash(strDestinationFolderPath) & "\" & strOutputFileName
                    strAttachmentFilePDF = strAttachmentFilePDF & ".pdf"
                Else
                    strAttachmentFilePDF = fncClearEndSlash(fncGetTempPath()) & "\" & GetFileNameWithoutExtension(objFile.Name) & "_" & GetRandom(111111, 999999)
                End If
                If IsExcelDocs(objFile.Name) Then
                    strAttachmentFilePDF = fncConvertExcelDocumentsToPDF(objFile.FullName, strAttachmentFilePDF, 17, blnSingleMode) 'ExportFormatPDF
                ElseIf IsPowerPointDocs(objFile.Name) Then
                    strAttachmentFilePDF = fncConvertPowerPointDocumentsToPDF(objFile.FullName, strAttachmentFilePDF, 17, blnSingleMode)
                ElseIf IsImageDocs(objFile.Name) Then
                    Dim blncontinueToConvert As Boolean = True
                    If IsWebImages(objFile.Name) = True Then
                        ' Only web image formats consult the exemption list; other images always
                        ' go to the converter.
                        If dicExemptedList.dicList.ContainsKey(objFile.Name) Then
                            blncontinueToConvert = False
                        End If
                    End If

                    If blncontinueToConvert = True Then strAttachmentFilePDF = fncConvertImageToPDF(objFile.Name, objFile.FullName, strAttachmentFilePDF)

                Else
                    ' Comments out each style block by wrapping it in <!-- ... -->. Only the
                    ' lowercase, uppercase and capitalised spellings of a bare <style> tag are
                    ' matched, so a tag with attributes such as <style type=...> stays active.
                    If objGlobalSettings.intIgnoreStylesInHTMLAttachment <> 0 Then
                        If IsHTMLDocs(objFile.Name) Then
                            'HTML attachments contain Style syntax which will make word to recalc the font size and convert to PDF properly
                            'We need to remove all style settings in HTML file

                            On Error Resume Next
                            Dim strHTMLContent As String
                            strHTMLContent = My.Computer.FileSystem.ReadAllText(objFile.FullName)
                            strHTMLContent = Replace(strHTMLContent, "<style>", "<!-- <style>")
                            strHTMLContent = Replace(strHTMLContent, "<STYLE>", "<!-- <STYLE>")
                            strHTMLContent = Replace(strHTMLContent, "<Style>", "<!-- <Style>")
                            strHTMLContent = Replace(strHTMLContent, "</style>", "</style> -->")
                            strHTMLContent = Replace(strHTMLContent, "</STYLE>", "</STYLE> -->")
                            strHTMLContent = Replace(strHTMLContent, "</Style>", "</Style> -->")

                            ' Overwrites the attachment copy in place. Any read or write error is
                            ' cleared, and the file is then converted as it stands.
                            My.Computer.FileSystem.WriteAllText(objFile.FullName, strHTMLContent, False)
                            Err.Clear()
                        End If
                    End If
                    ' HTML and every other supported format that is not Excel, PowerPoint or an
                    ' image fall through to this converter. It gets zero width and height, unlike
                    ' the image route, which passes fitted dimensions.
                    strAttachmentFilePDF = fncConvertRTF2WordDocuments(objFile.FullName, strAttachmentFilePDF, False, blnSingleMode, 0, 0)
                End If
            Else
                ' Among word-unfriendly formats only PDF produces a result; other formats leave it
                ' empty.
                If LCase(GetExtensionNameWithoutDotFromFileName(objFile.Name)) = "pdf" Then
                    'Determine file types - For pdf file format only:
                    'a.      If the pdf file add into the Outlook item as attachment, its related meta data should always been extracted in the final PDF output in merge and shortcuts mode (even there is no table created).
                    'b.      We should not export the pdf as embedded object for pdf format which will get weird pdf output.
                    If intAttachmentType = enPDFExportMode.SaveAsPDF Then
                        strOutputFileName = GetFileNameWithoutExtension(objFile.Name)
                        If strAttachmentPrefix <> "" Then
                            strOutputFileName = strAttachmentPrefix & strOutputFileName
                        End If
                        strAttachmentFilePDF = fncClearEndSlash(strDestinationFolderPath) & "\" & strOutputFileName & ".pdf"
                        ' Name clash handling. When the existing file lies under the temp path (a
                        ' case-insensitive substring test), it is sent to the recycle bin, and a
                        ' three-digit suffix is added only if that fails. Outside the temp path
                        ' the existing file is kept, and the new name becomes, for example,
                        ' Report_482.pdf.
                        If My.Computer.FileSystem.FileExists(strAttachmentFilePDF) Then
                            Dim tmppath As String
                            tmppath = fncGetTempPath()
                            If InStr(UCase(strAttachmentFilePDF), UCase(tmppath)) > 0 Then
                                On Error Resume Next
                                My.Computer.FileSystem.DeleteFile(strAttachmentFilePDF, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                                If (Err.Number <> 0) Then strAttachmentFilePDF = fncClearEndSlash(strDestinationFolderPath) & "\" & strOutputFileName & "_" & GetRandom(111, 999) & ".pdf"
                                Err.Clear()
                            Else
                                strAttachmentFilePDF = fncClearEndSlash(strDestinationFolderPath) & "\" & strOutputFileName & "_" & GetRandom(111, 999) & ".pdf"
                            End If

                        End If

                        strAttachmentFilePDF = GetTruncatedFullFilePath(strAttachmentFilePDF)
                        ' A failed copy empties the path.
                        If Not SafeFileCopy(objFile.FullName, strAttachmentFilePDF) Then
                            strAttachmentFilePDF = ""
                        End If
                        Err.Clear()
                    Else
                        strAttachmentFilePDF = objFile.FullName
                    End If
                    ' Marks the path as an original PDF. ConvertAttachmentsToPDF strips this
                    ' marker before its single-file copy, and the merger receives it as part of
                    ' the list.
                    strAttachmentFilePDF = strAttachmentFilePDF & ".PASSWORD"
                End If

            End If

        End If
        ' Page numbers, footer and watermark/password handling apply only to SaveAsPDF output that
        ' is not requested raw. The watermark step can return a different path, which then becomes
        ' the result.
        If blnOutputOnlyRawPDF = False Then
            If intAttachmentType = enPDFExportMode.SaveAsPDF Then
                AddPageNumberAndFooterCaption(strAttachmentFilePDF)
                strAttachmentFilePDF = ProcessWatermarkPasswordAction(strAttachmentFilePDF, False)
            End If
        End If
        Return strAttachmentFilePDF
        Exit Function
CatchError:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.ConvertAttachmentsToPDF")
    End Function

    ''' <summary>
    ''' Tries direct image-to-PDF conversion first and falls back to an HTML page. TIFF files go
    ''' through the multipage converter, and that result is returned directly. Other formats the PDF
    ''' helper accepts are converted directly, and the result is returned only if the file exists.
    ''' Anything else, and any failed direct conversion, becomes a PNG via ProcessImageToPNG and is
    ''' rendered through SaveImageToHTMLFile. Paper size, orientation and the original-size flag
    ''' come from objGlobalSettings.
    ''' </summary>
    Public Function fncConvertImageToPDF(imageName As String, strImagePath As String, strOutputFile As String) As String
        On Error GoTo CatchError
        If objGlobalSettings Is Nothing Then Exit Function
        Dim intBestFitWidth As Integer
        Dim intBestFitHeight As Integer
        Dim strEmailTempImagePath As String
        Dim strTempImagePDFPath As String = ""
        Dim intPaperSize As Integer = objGlobalSettings.intPaperSize
        Dim intPaperOrientation As Integer = objGlobalSettings.intPaperOrientation

        ' Picks a non-clashing name first so an existing file at the target is not overwritten.
        strOutputFile = GetFileNamePathWithoutOverwriting(strOutputFile)

        If IsTiffFile(strImagePath) = True Then
            Dim objPDFConv1 As New PdfManipulation2
            strOutputFile = objPDFConv1.ConvertMultipageTifftoPdf(strImagePath, strOutputFile, objGlobalSettings.intUseImageOriginalSize, intPaperSize, intPaperOrientation)
            objPDFConv1 = Nothing
            Return strOutputFile
        ElseIf IsiTextSupportedImageFormat(strImagePath) = True Then
            Dim objPDFConv1 As New PdfManipulation2
            strOutputFile = objPDFConv1.ImageToPDF(strImagePath, strOutputFile, imageName, objGlobalSettings.intUseImageOriginalSize, intPaperSize, intPaperOrientation)
            objPDFConv1 = Nothing
            If My.Computer.FileSystem.FileExists(strOutputFile) = False Then
                'convert the image file to a html file (and embed the image with correct size)
            Else
                Return strOutputFile
            End If
        End If

        ' The two best-fit variables start at 0 and go to ProcessImageToPNG with the paper size.
        ' Their values afterwards decide whether the img tag gets explicit dimensions. An empty
        ' PNG path makes the function return an empty string.
        strEmailTempImagePath = ProcessImageToPNG(strImagePath, intBestFitWidth, intBestFitHeight, objGlobalSettings.intUseImageOriginalSize, intPaperSize)

        'call to check size of embedded html file, adjust the size and convert to pdf
        If strEmailTempImagePath <> "" Then
            strTempImagePDFPath = SaveImageToHTMLFile(imageName, strEmailTempImagePath, intBestFitWidth, intBestFitHeight, strOutputFile)
        End If
        Return strTempImagePDFPath

CatchError:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.fncConvertImageToPDF")
        Err.Clear()
    End Function
    ''' <summary>
    ''' Writes a minimal windows-1252 HTML page showing one image, converts it with
    ''' fncConvertRTF2WordDocuments to strOutputFile, and deletes the page. A width of 0 emits the
    ''' img tag without dimensions; otherwise both are set, so 600 and 400 give width="600"
    ''' height="400". The page gets a GUID name in the Windows temp folder, so separate calls use
    ''' separate files. Returns the converter's result, or an empty string if the page was not found
    ''' after writing.
    ''' </summary>
    Public Function SaveImageToHTMLFile(imageName As String, strImagePath As String, bestFitWidth As Integer, bestFitHeight As Integer, strOutputFile As String) As String
        On Error GoTo CatchError
        Dim strConvertedTempFile As String = ""
        Dim strTempPath As String = fncClearEndSlash(GetWindowsTempFolder()) & "\" & GenerateGUID() & ".htm"
        Dim strHTMLContent As String

        strHTMLContent = "<html>"
        strHTMLContent = strHTMLContent & vbCrLf & "<head>"
        strHTMLContent = strHTMLContent & vbCrLf & "<meta http-equiv=""Content-Type"" content=""text/html; charset=windows-1252"">"
        strHTMLContent = strHTMLContent & vbCrLf & "<title>Image</title>"
        strHTMLContent = strHTMLContent & vbCrLf & "</head>"
        strHTMLContent = strHTMLContent & vbCrLf & "<body>"
        strHTMLContent = strHTMLContent & vbCrLf & "<p>"
        If bestFitWidth = 0 Then
            strHTMLContent = strHTMLContent & vbCrLf & "<img border=""0"" src=""" & strImagePath & """>"
        Else
            strHTMLContent = strHTMLContent & vbCrLf & "<img border=""0"" src=""" & strImagePath & """ width=""" & bestFitWidth & """ height=""" & bestFitHeight & """>"
        End If
        strHTMLContent = strHTMLContent & vbCrLf & "</p>"
        strHTMLContent = strHTMLContent & vbCrLf & "</body>"
        strHTMLContent = strHTMLContent & vbCrLf & "</html>"
        My.Computer.FileSystem.WriteAllText(strTempPath, strHTMLContent, False)

        If strTempPath <> "" Then
            If My.Computer.FileSystem.FileExists(strTempPath) Then
                strConvertedTempFile = fncConvertRTF2WordDocuments(strTempPath, strOutputFile, False, False, bestFitWidth, bestFitHeight)
            End If
        End If

        ' Cleanup is best effort: a failed delete is cleared, and the conversion result is still
        ' returned.
        On Error Resume Next
        My.Computer.FileSystem.DeleteFile(strTempPath)
        Err.Clear()

        Return strConvertedTempFile

        Exit Function
CatchError:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.SaveImageToHTMLFile")
        Err.Clear()
    End Function

End Module
