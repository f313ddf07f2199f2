Imports System.ComponentModel
Imports System.IO
Imports PeldeNor.PstToPdfHelper
Imports iTextSharp.text.pdf

Public Module mMain

    ''' <summary>
    ''' Outer key is the PST key that also indexes colPSTs and objRdoSessionCollection. Each inner
    ''' dictionary maps a folder path inside that store to its pipe-separated tag, which the
    ''' Get...FromTag helpers split. ProcessPstToPdf walks both levels, and the inner key is passed
    ''' to GetFolderFromPath.
    ''' </summary>
    Public colFoldersCollection As Dictionary(Of String, Dictionary(Of String, String))

    ''' <summary>
    ''' Tears down global state in a fixed order: forms and settings, then the item and PST
    ''' dictionaries, then every cached RDO session, then the shared session, and last the Excel,
    ''' PowerPoint and Word automation servers. Main calls it on both of its paths, including the
    ''' early bitness exit where nothing was loaded, so each step must cope with state that is
    ''' already Nothing; the IsNot Nothing guards give that for the collections.
    ''' </summary>
    Public Sub subEnd()
        On Error GoTo L0

        'ensure all global forms are unloaded and set to nothing
        frmMain = Nothing
        frmOutlookAlert = Nothing

        mGlobal.objGlobalSettings = Nothing

        ' Main normally clears and releases colItems before calling here, in which case this guard
        ' skips the block.
        If colItems IsNot Nothing Then
            colItems.Clear()
            colItems = Nothing
        End If

        If colPSTs IsNot Nothing Then
            colPSTs.Clear()
            colPSTs = Nothing
        End If

        ' objUISettings is released only inside this branch, so it stays alive when
        ' colFoldersCollection was never created.
        If colFoldersCollection IsNot Nothing Then
            colFoldersCollection.Clear()
            colFoldersCollection = Nothing
            objUISettings = Nothing
        End If

        ' The loaded flag is reset before the sessions are released.
        mRedemption.RedemptionLoaded = Nothing
        ' Each cached session goes through mRedemption.ReleaseCOM first. Setting the loop variable
        ' to Nothing clears only the local copy and leaves the collection's entries in place.
        If mRedemption.objRdoSessionCollection IsNot Nothing Then
            For Each objCOM As Object In mRedemption.objRdoSessionCollection
                mRedemption.ReleaseCOM(objCOM, True)
                objCOM = Nothing
            Next
        End If

        ' The shared session is shut down while objRdoSession still refers to it, and only then is
        ' the reference dropped.
        mRedemption.subShutdownRdoSession()
        mRedemption.objRdoSession = Nothing
        ' Office automation servers are shut down after every RDO object has been released.
        mExcelAutomation.ShutdownExcel()
        mPowerPointAutomation.ShutdownPowerPoint()
        mWordAutomation.ShutdownWord()

        Exit Sub
L0:
        ' Any failure during clean-up is reported once through the global handler, together with
        ' this routine's name; the remaining steps are skipped.
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.subEnd")

    End Sub
    ''' <summary>
    ''' Created together with the module, so it exists before any form runs; subEnd may set it to
    ''' Nothing.
    ''' </summary>
    Public objUISettings As New PeldeNor.PstToPdfHelper.cUISettings
    ''' <summary>
    ''' Entry point. WinForms and COM automation expect a single-threaded apartment. Before any
    ''' settings are read it turns on iTextSharp's static PdfReader.unethicalreading, so that later
    ''' merges can open PDFs restricted by an owner password without the reader refusing them.
    ''' </summary>
    <STAThread>
    Public Sub Main()

        On Error GoTo L0
        Application.EnableVisualStyles()

        ' Both flags are stored on mRedemption, where later RDO and automation code can read them.
        mRedemption.Bit64Office = mFileHandling.IsOutlook64Bit()
        mRedemption.Bit64App = mFileHandling.IsCurrentAppRunningIn64Bit()


        ' Only a 64-bit process running beside non-64-bit Office is refused. A 32-bit process with
        ' 64-bit Office, or matching bitness, falls through to the normal start-up.
        If mRedemption.Bit64App And Not mRedemption.Bit64Office Then

            Dim result As MsgBoxResult = MsgBox("It seems like you have installed the wrong setup. As you have 32-bit Office installed, you should also install the 32-bit setup of PST to PDF Converter." + vbCrLf + "Do you want to download the 32-bit setup instead?", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, "PST to PDF Converter")

            ' OK opens the download page through the shell. Cancel does nothing more. Either way
            ' no settings or license are loaded, and subEnd still runs.
            If result = MsgBoxResult.Ok Then
                Dim myUrl As String = "https://www.vendor.example/pst-to-pdf-converter/download-setup/"
                mFileHandling.ExecuteShell(myUrl)
            End If
        Else

            'Software Quality- 16
            iTextSharp.text.pdf.PdfReader.unethicalreading = True
            objGlobalSettings = New cSettings
            ' ReadSettings fills objGlobalSettings, which every conversion routine reads;
            ' ConvertRdoFolderToPdf and ProcesEmailsToPdfs return at once if it is Nothing.
            objGlobalSettings.ReadSettings()

            ' With no stored license XML, the item is marked before subGetLicense reads the
            ' license state.
            If objGlobalSettings.strLicenseXML = "" Then
                mLicense.subMarkItem(False)
            End If

            mLicense.subGetLicense()

            frmMain = New fMain
            ' ShowDialog blocks until the main form closes, so every conversion that the form
            ' starts runs inside this call.
            frmMain.ShowDialog()
            frmMain = Nothing
            ' colItems is emptied and released here, which lets subEnd's guard skip it.
            colItems.Clear()
            colItems = Nothing
        End If


        ' Reached on both branches, so the teardown also runs after the bitness warning.
        subEnd()

        Exit Sub
L0:
        ' Errors anywhere in start-up go to the global handler, and subEnd is then not called from
        ' this routine.
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.Main")

    End Sub

    ''' <summary>
    ''' Progress form reference kept at module level so subEnd can drop it.
    ''' </summary>
    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing
    ''' <summary>
    ''' Selection for ProcesEmailsToPdfs. The key is passed as the entry ID and the value as the
    ''' store ID to GetMessageFromID, so each entry identifies one message in one store.
    ''' </summary>
    Public colItems As Dictionary(Of String, String) = New Dictionary(Of String, String)
    ''' <summary>
    ''' Keyed like colFoldersCollection. The value is the PST file name that ProcessPstToPdf strips
    ''' of ".pst" to rebuild MAPI paths, and that it also uses as the base name of the per-PST
    ''' merged PDF.
    ''' </summary>
    Public colPSTs As Dictionary(Of String, String) = New Dictionary(Of String, String)
    ''' <summary>
    ''' Record of filter criteria; enFilterData below is the single shared instance.
    ''' </summary>
    Public Structure structFilterData
        Dim fKeyword As String
        Dim fFrom As String
        Dim fTo As String
        Dim fIn As Integer
        Dim fTime As String
        Dim fTimeValue As String
        Dim dteStartDate As Date
        Dim dteEndDate As Date
    End Structure
    ''' <summary>
    ''' Assigning Nothing to a structure yields its default value, so every string starts as
    ''' Nothing, fIn as zero and both dates as Date's minimum.
    ''' </summary>
    Public enFilterData As structFilterData = Nothing
    ''' <summary>
    ''' Finishes one email whose body and attachments earlier code has already prepared. The inputs
    ''' arrive through module-level globals: strOutputEmailPdfFile, strHTMLTempPathForEmail,
    ''' strAttachmentsTempFolder, intAttachmentType and strAttachmentPrefix. The routine converts
    ''' the body, handles attachments according to the export mode, stamps the result, removes the
    ''' temp folders, renames the outputs from their temporary names and may move them into a
    ''' sub-folder. strOutputEmailPdfFile and the local strPdfFile are rewritten at each step with
    ''' the path the previous call returned.
    ''' </summary>
    Public Sub ProcessEmailToPdf(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As DoWorkEventArgs)
        Dim strPdfFile As String = ""
        Dim strDocFiles As String = ""
        Dim strDestinationSubFolder As String = ""
        Dim strOnePdfFilePath As String = ""


        On Error GoTo L0

        ' With no target path nothing is converted; only the debug branch at the end reacts.
        If strOutputEmailPdfFile <> "" Then
            Dim blnSkipEmbedesAttachmentsAction As Boolean = False
            ' The merged mode skips the attachment embedding inside the Word conversion and
            ' instead takes the embed-only branch further down.
            If intAttachmentType = enPDFExportMode.SeparateFilesSavedPDFMerged Then
                blnSkipEmbedesAttachmentsAction = True
            End If
            ' The conversion returns the path of the file it actually produced. Trimming it and
            ' storing it back makes every later step act on that real file rather than on the
            ' requested name.
            strOutputEmailPdfFile = Trim(mWordAutomation.fncConvertRTF2WordDocuments(strHTMLTempPathForEmail, strOutputEmailPdfFile, blnSkipEmbedesAttachmentsAction, False, 0, 0))
            ' A single one-second pause gives the file time to appear; the check is not repeated.
            If Not My.Computer.FileSystem.FileExists(strOutputEmailPdfFile) Then
                Threading.Thread.Sleep(1000)
            End If
            If strOutputEmailPdfFile = "" Then
                If blnDebugMode Then MsgBox("Error 103 - PDF file Failed to be generated from Word '" & strOutputEmailPdfFile & "'")
            End If
            Dim strPdfFile2Merge As String = ""

            ' Only the modes that turn attachments into PDFs call AttachmentsToPDF. Its result may
            ' be a single path or several paths joined by vbCrLf, which the renaming step at the
            ' end splits again. The two folder-based modes leave strPdfFile empty.
            If intAttachmentType <> enPDFExportMode.SaveAllToFolder And intAttachmentType <> enPDFExportMode.SeparateFileSavedIntoPDFFolder Then
                strPdfFile = mExportToWordApp.AttachmentsToPDF(strOutputEmailPdfFile, strAttachmentsTempFolder, BackgroundWorker1, e, 1, "", "", False, 0, strDestinationSubFolder)
            End If

            strPdfFile2Merge = ""
            If strPdfFile <> "" Then
                If My.Computer.FileSystem.FileExists(strPdfFile) Then
                    strPdfFile2Merge = strPdfFile
                End If
            Else
                If My.Computer.FileSystem.FileExists(strOutputEmailPdfFile) Then
                    strPdfFile2Merge = strOutputEmailPdfFile
                End If
            End If
            ' Merged mode: embedding, then page numbers and footer, then watermark and password.
            ' This routine passes True to ProcessWatermarkPasswordAction only in this branch, and
            ' the call's return value replaces the path.
            If blnSkipEmbedesAttachmentsAction Then
                If strOutputEmailPdfFile <> "" Then
                    If blnDebugMode Then
                        If My.Computer.FileSystem.FileExists(strOutputEmailPdfFile) Then
                            MsgBox("Error 104 - OriginDestinationFile exists before sanitized action '" & strOutputEmailPdfFile & "'")
                        End If
                    End If
                    If strOutputEmailPdfFile <> "" Then
                        mPdfMerger.EmbedUnsupportedAttachmentsToPdf(strAttachmentsTempFolder, strOutputEmailPdfFile)
                        mPdfMerger.AddPageNumberAndFooterCaption(strOutputEmailPdfFile)

                        strOutputEmailPdfFile = mPdfMerger.ProcessWatermarkPasswordAction(strOutputEmailPdfFile, True)
                    End If
                    strPdfFile2Merge = mFileHandling.fncGetFileName(strOutputEmailPdfFile)
                End If
            Else

                ' Without a temp attachment folder the mode-specific handling is skipped, and the
                ' email PDF is only stamped.
                If strAttachmentsTempFolder <> "" Then
                    Dim strAttachmentsfromfolder() As String

                    ' Copies the attachment files beside the email PDF instead of embedding them.
                    If intAttachmentType = enPDFExportMode.SeparateFileSavedIntoPDFFolder Then
                        Dim strOutputFolderPath As String = ""
                        Dim strOutputSubFolderName As String = ""

                        Dim intCount As Integer = 0
                        strOutputFolderPath = mFileHandling.fncGetFolderPath(strOutputEmailPdfFile)
                        ' The count includes every file in the folder, while the list leaves out
                        ' ExtLst.txt and any "Untitled Attachment" files. A folder holding only
                        ' ExtLst.txt therefore gives a count of 1 and triggers the copy, which
                        ' receives an empty list.
                        strAttachmentsfromfolder = GetAttachmentsInfo(strAttachmentsTempFolder, intCount)

                        If intCount > 0 Then
                            ' With sub-folder output on, the target becomes a folder named after
                            ' the email PDF, with the suffix "_PDFs" when email PDFs also go into
                            ' sub-folders and "_Attachments" otherwise.
                            If objGlobalSettings.intOutputToSubFolder <> 0 Then
                                Dim strTempOutputFolderPath As String = ""
                                strOutputSubFolderName = ""
                                strOutputSubFolderName = mFileHandling.GetFileNameWithoutExtension(mFileHandling.GetFolderNameFromPath(strOutputEmailPdfFile))
                                strTempOutputFolderPath = mFileHandling.fncClearEndSlash(strOutputFolderPath) & "\" & strOutputSubFolderName
                                If objGlobalSettings.intOutputEmailPDFToSubFolder <> 0 Then
                                    ' The suffix length is passed on: Len("_PDFs") is 5 and
                                    ' Len("_Attachments") is 12, so the truncated folder path
                                    ' keeps room for the suffix that is appended next.
                                    strTempOutputFolderPath = mFileHandling.GetTruncatedFullFolderPath(strTempOutputFolderPath, Len("_PDFs"))
                                    strOutputFolderPath = mFileHandling.fncClearEndSlash(strTempOutputFolderPath) & "_PDFs"
                                Else
                                    strTempOutputFolderPath = mFileHandling.GetTruncatedFullFolderPath(strTempOutputFolderPath, Len("_Attachments"))
                                    strOutputFolderPath = mFileHandling.fncClearEndSlash(strTempOutputFolderPath) & "_Attachments"
                                End If

                                ' Remembered so the move step after renaming can put the email PDF
                                ' into the same "_PDFs" folder.
                                strDestinationSubFolder = strOutputFolderPath
                            End If
                            ' Attachment file names are prefixed with the module-level
                            ' strAttachmentPrefix.
                            mPdfMerger.CopyAttachmentsToDestinationFolder(strOutputFolderPath, strAttachmentsfromfolder, strAttachmentPrefix)

                        End If
                    Else
                        ' SaveAllToFolder embeds every listed attachment into the email PDF as a
                        ' file attachment. The count argument is 1 because exactly one email is
                        ' being processed.
                        If intAttachmentType = enPDFExportMode.SaveAllToFolder Then
                            Dim intCount As Integer = 0
                            strAttachmentsfromfolder = GetAttachmentsInfo(strAttachmentsTempFolder, intCount)
                            If intCount > 0 Then
                                mPdfMerger.EmbedAttachmentToExistingPdfFile(strOutputEmailPdfFile, strAttachmentsfromfolder, "", 1, "")
                            End If
                        Else

                            ' In the structured mode, unsupported attachments go into the
                            ' attachment PDF when strPdfFile is a single existing file. A vbCrLf
                            ' list or an empty value fails FileExists, so they go into the email
                            ' PDF instead.
                            If intAttachmentType = enPDFExportMode.SoleFilesSavedStructuredEmbeddedInPDF Then
                                If My.Computer.FileSystem.FileExists(strPdfFile) Then
                                    mPdfMerger.EmbedUnsupportedAttachmentsToPdf(strAttachmentsTempFolder, strPdfFile)
                                Else
                                    mPdfMerger.EmbedUnsupportedAttachmentsToPdf(strAttachmentsTempFolder, strOutputEmailPdfFile)
                                End If
                            Else
                                ' The remaining modes embed unsupported attachments into the email
                                ' PDF.
                                mPdfMerger.EmbedUnsupportedAttachmentsToPdf(strAttachmentsTempFolder, strOutputEmailPdfFile)
                            End If

                        End If
                    End If
                End If

                ' Shared stamping for all non-merged modes: page numbers and footer first, then
                ' watermark and password with False.
                mPdfMerger.AddPageNumberAndFooterCaption(strOutputEmailPdfFile)

                strOutputEmailPdfFile = mPdfMerger.ProcessWatermarkPasswordAction(strOutputEmailPdfFile, False)
                ' The structured mode also stamps the attachment PDF the same way, in the same
                ' order.
                If intAttachmentType = enPDFExportMode.SoleFilesSavedStructuredEmbeddedInPDF Then
                    mPdfMerger.AddPageNumberAndFooterCaption(strPdfFile)
                    strPdfFile = mPdfMerger.ProcessWatermarkPasswordAction(strPdfFile, False)
                End If
            End If


            ' The temp HTML is removed before error handling is relaxed, so a failure here still
            ' reaches the global handler.
            mWordAutomation.subDeleteTempFilesFolder(strHTMLTempPathForEmail)

            ' On Error Resume Next stays in force until the routine ends. Failures in the
            ' deletion, renames and moves below are therefore skipped silently instead of reaching
            ' the handler.
            On Error Resume Next

            If My.Computer.FileSystem.DirectoryExists(strAttachmentsTempFolder) Then
                My.Computer.FileSystem.DeleteDirectory(strAttachmentsTempFolder,
                                                            Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                            Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
            End If

            Err.Clear()
            ' Renames the temporary output to its final PDF name and returns the new path, which
            ' the move below relies on.
            strOutputEmailPdfFile = mPdfMerger.RenameOutputTmpToPdf(strOutputEmailPdfFile)


            ' Both settings must be non-zero, and the folder recorded earlier must exist. Only the
            ' SeparateFileSavedIntoPDFFolder branch records one, so in other modes the email PDF
            ' stays where it is.
            If objGlobalSettings.intOutputToSubFolder <> 0 And objGlobalSettings.intOutputEmailPDFToSubFolder <> 0 Then
                If strDestinationSubFolder <> "" Then
                    If My.Computer.FileSystem.DirectoryExists(strDestinationSubFolder) Then
                        Dim strDestinationFile As String = ""
                        strDestinationFile = mFileHandling.fncClearEndSlash(strDestinationSubFolder) & "\" & mFileHandling.fncGetFileName(strOutputEmailPdfFile)
                        ' The full target path is shortened if needed, and MoveFile is told to
                        ' overwrite an existing file.
                        strDestinationFile = mFileHandling.GetTruncatedFullFilePath(strDestinationFile)
                        My.Computer.FileSystem.MoveFile(strOutputEmailPdfFile, strDestinationFile, True)
                        strOutputEmailPdfFile = strDestinationFile

                    End If
                End If
            End If


            ' Each attachment PDF is renamed too, except in the structured mode, which renames
            ' strPdfFile as a single path.
            If intAttachmentType <> enPDFExportMode.SoleFilesSavedStructuredEmbeddedInPDF Then
                ' A list such as "a.tmp" vbCrLf "b.tmp" is split, each entry is renamed, and the
                ' returned names are rejoined with vbCrLf in the same order.
                If InStr(strPdfFile, vbCrLf) > 0 Then
                    Dim strSingleFile As String = ""
                    Dim objArray As Object = Nothing
                    objArray = Split(strPdfFile, vbCrLf)
                    strPdfFile = ""
                    For Each strSingleFile In objArray
                        strSingleFile = mPdfMerger.RenameOutputTmpToPdf(strSingleFile)
                        If strPdfFile = "" Then
                            strPdfFile = strSingleFile
                        Else
                            strPdfFile = strPdfFile & vbCrLf & strSingleFile
                        End If
                    Next
                Else
                    ' A single path is renamed only if the file exists; otherwise strPdfFile is
                    ' cleared.
                    If My.Computer.FileSystem.FileExists(strPdfFile) Then
                        strPdfFile = mPdfMerger.RenameOutputTmpToPdf(strPdfFile)
                    Else
                        strPdfFile = ""
                    End If
                End If
            Else
                strPdfFile = mPdfMerger.RenameOutputTmpToPdf(strPdfFile)
            End If
        Else
            ' Debug builds report the missing target path; otherwise the routine returns without
            ' doing anything.
            If blnDebugMode Then MsgBox("Error 105 - OriginDestinationFile is empty '" & strOutputEmailPdfFile & "'")
        End If

        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.ProcessEmailToPdf")
    End Sub

    ''' <summary>
    ''' Lists the attachment files in a temp attachment folder and returns the vbCrLf-split array as
    ''' an Object, which callers assign to String(). Example: report.docx, ExtLst.txt and "Untitled
    ''' Attachment 1.msg" give a one-entry list holding the full path of report.docx, but
    ''' intTotalAttachments is 3, because the count covers every file before filtering. A missing
    ''' folder leaves the count at 0, so callers test the count rather than the array length.
    ''' </summary>
    Public Function GetAttachmentsInfo(ByVal strAttachmentFolderPath As String, Optional ByRef intTotalAttachments As Integer = Nothing) As Object
        On Error GoTo L0
        Dim strAttachmentFiles As String = ""
        Dim intCount As Integer = 0

        If My.Computer.FileSystem.DirectoryExists(strAttachmentFolderPath) Then

            Dim objFolderInfo As IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strAttachmentFolderPath)

            If objFolderInfo IsNot Nothing Then
                ' GetFiles is called twice, so the count and the listed files come from two
                ' separate snapshots of the folder.
                intCount = objFolderInfo.GetFiles().Count()

                For Each objFile As FileInfo In objFolderInfo.GetFiles()

                    If objFile.Name <> "ExtLst.txt" Then
                        ' InStr returns 0 when the text is absent, so any name containing
                        ' "Untitled Attachment" is skipped.
                        If InStr(objFile.Name, "Untitled Attachment") = 0 Then

                            If strAttachmentFiles = "" Then
                                strAttachmentFiles = objFile.FullName
                            Else
                                strAttachmentFiles = strAttachmentFiles & vbCrLf & objFile.FullName
                            End If
                        End If
                    End If

                Next
            End If

        End If

        ' The ByRef count is written even when the folder does not exist, and then resets the
        ' caller's variable to 0.
        intTotalAttachments = intCount
        Return Split(strAttachmentFiles, vbCrLf)
        Exit Function
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.GetAttachmentsInfo")
    End Function

    ''' <summary>
    ''' Same filtering as GetAttachmentsInfo, but it returns the joined vbCrLf string instead of
    ''' splitting it, with the same unfiltered count.
    ''' </summary>
    Public Function GetAttachmentsInfoString(ByVal strAttachmentFolderPath As String, Optional ByRef intTotalAttachments As Integer = Nothing) As String
        On Error GoTo L0
        Dim strAttachmentFiles As String = ""
        Dim intCount As Integer = 0

        If My.Computer.FileSystem.DirectoryExists(strAttachmentFolderPath) Then

            Dim objFolderInfo As IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strAttachmentFolderPath)

            If objFolderInfo IsNot Nothing Then
                intCount = objFolderInfo.GetFiles().Count()

                For Each objFile As FileInfo In objFolderInfo.GetFiles()

                    If objFile.Name <> "ExtLst.txt" Then
                        If InStr(objFile.Name, "Untitled Attachment") = 0 Then

                            If strAttachmentFiles = "" Then
                                strAttachmentFiles = objFile.FullName
                            Else
                                strAttachmentFiles = strAttachmentFiles & vbCrLf & objFile.FullName
                            End If
                        End If
                    End If

                Next
            End If

        End If

        intTotalAttachments = intCount
        Return strAttachmentFiles
        Exit Function
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.GetAttachmentsInfoString")
    End Function
    ''' <summary>
    ''' Removes the temp HTML and the attachment folder of the current email. The Select switches on
    ''' the module-level WorkMode, and only eBatchMode.Manual does anything; other modes return
    ''' without touching the files.
    ''' </summary>
    Public Sub DeleteTempFilesFolders(bMode As eBatchMode, strXMLPath As String)
        On Error GoTo L1

        Select Case WorkMode
            Case eBatchMode.Manual
                mWordAutomation.subDeleteTempFilesFolder(strHTMLTempPathForEmail)

                ' Deletion failures are suppressed, so a locked attachment folder is left behind
                ' without an error.
                On Error Resume Next
                If My.Computer.FileSystem.DirectoryExists(strAttachmentsTempFolder) Then
                    My.Computer.FileSystem.DeleteDirectory(strAttachmentsTempFolder,
                                                            Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                            Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                End If
                Err.Clear()

        End Select

L0:

        Exit Sub
L1:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.DeleteTempFilesFolders")
    End Sub
    ''' <summary>
    ''' Converts every folder of every PST in colFoldersCollection. Each folder is handed to
    ''' ConvertRdoFolderToPdf, which writes one PDF per item either into a mirrored folder tree or,
    ''' when blnMergePstToOnePdf is set, into a temp folder. In the merged case, the per-folder
    ''' results are concatenated and merged into one PDF per PST under strPdfDestinationFolder. SQL,
    ''' when given, restricts the items in each folder.
    ''' </summary>
    Public Sub ProcessPstToPdf(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As DoWorkEventArgs, Optional SQL As String = "")
        On Error GoTo L0

        Dim strFolderTag As String
        Dim strPstFileName As String = ""
        Dim strPstFolderName As String = ""
        Dim strPstFolderStoreId As String = ""
        Dim strFolderPath As String = ""
        Dim strPstRelativeFolderPath As String = ""
        Dim strMapiFolderPath As String = ""
        Dim strFolderStatus As String = ""
        Dim intFolderFilesProcessed As Integer = 0
        Dim strTotalConverted As String = ""
        Dim strPdfFilesToMerge As String = ""
        Dim strFolderSourceFiles As String = ""
        Dim strSourceFiles As String = ""
        Dim strFolderAttachmentsToEmbed As String = ""
        Dim strAttachmentsToEmbed As String = ""
        Dim intFolderTotalFiles As Integer = 0
        Dim intMergedEmailFilesCount As Integer = 0
        Dim strFolderAttachmentsCount As String = ""
        Dim strAttachmentsCount As String = ""
        Dim strFolderAllAttachmentsFolders As String = ""
        Dim strAllAttachmentsFolders As String = ""
        Dim strDestFolderPath As String = ""
        Dim strItem As String = ""
        Dim strPstOnePdfFilePath As String = ""
        Dim strAttachmentsFolders As String = ""
        Dim strPstOnePdfFileName As String = ""
        Dim strStatusBar As String = ""
        Dim intMergedTotalFiles As Integer = 0
        Dim dicFolders As Dictionary(Of String, String) = Nothing
        Dim intFoldersCount As Integer = 0

        ' Outer loop: one PST per key. The folder dictionary for the key drives the inner loop.
        For Each strItem In colFoldersCollection.Keys
            ' Cancellation is checked before each PST and each folder. Setting e.Cancel tells the
            ' worker's completion handler that the run stopped early.
            If BackgroundWorker1.CancellationPending = True Then
                e.Cancel = True
                Exit For
            Else
                intFoldersCount = intFoldersCount + 1
                ' Example status text: "(2 of 5) Processing Archive.pst ...", from the running PST
                ' counter, the dictionary size and the key's file name.
                strStatusBar = "(" & intFoldersCount & " of " & colFoldersCollection.Count & ") Processing " & mFileHandling.fncGetFileName(strItem) & " ..."
                dicFolders = colFoldersCollection.Item(strItem)

                ' Merged mode: a fresh GUID folder under the temp path holds all intermediate PDFs
                ' of this PST, and the merged file will be strPdfDestinationFolder\<colPSTs
                ' value>.pdf. If the colPSTs value is empty, strPstOnePdfFilePath keeps its
                ' previous value and the merge step below uses it.
                If blnMergePstToOnePdf = True Then
                    strAttachmentsFolders = mFileHandling.fncClearEndSlash(mFileHandling.fncGetTempPath()) & "\" & mFileHandling.GenerateGUID()
                    My.Computer.FileSystem.CreateDirectory(strAttachmentsFolders)
                    strPstOnePdfFileName = colPSTs.Item(strItem)
                    If strPstOnePdfFileName <> "" Then
                        strPstOnePdfFilePath = mFileHandling.fncClearEndSlash(strPdfDestinationFolder) & "\" & strPstOnePdfFileName & ".pdf"
                    End If
                End If

                intFolderFilesProcessed = 0
                ' The number of folders in this PST becomes the progress maximum for the inner
                ' loop.
                intMergedTotalFiles = dicFolders.Count
                For Each strItem1 As String In dicFolders.Keys
                    If BackgroundWorker1.CancellationPending = True Then
                        e.Cancel = True
                        Exit For
                    Else
                        intFolderFilesProcessed = intFolderFilesProcessed + 1
                        strFolderTag = dicFolders(strItem1)
                        strPstFolderName = GetPstFolderNameFromTag(strFolderTag)
                        strPstFolderStoreId = GetPstFolderStoreIDFromTag(strFolderTag)

                        ' Non-merged mode mirrors the PST's folder tree under the destination
                        ' folder.
                        If blnMergePstToOnePdf = False Then
                            strPstFileName = colPSTs.Item(strItem)
                            strPstRelativeFolderPath = Replace(strPstFileName, ".pst", "")

                            ' Swaps the name without extension for the file name in the folder
                            ' path. Example: colPSTs value "Archive.pst" and folder key
                            ' "\\Archive\Inbox" give "\\Archive.pst\Inbox", which
                            ' CreateFileFolderBasedOnMapiFolderPath turns into a folder under
                            ' strPdfDestinationFolder and returns.
                            strMapiFolderPath = Replace(strItem1, "\\" & strPstRelativeFolderPath & "\", "\\" & strPstFileName & "\")
                            strFolderPath = mOutlookCode.CreateFileFolderBasedOnMapiFolderPath(strMapiFolderPath, mFileHandling.fncClearEndSlash(strPdfDestinationFolder))

                        Else
                            ' In merged mode every folder writes into the same temp folder.
                            strFolderPath = strAttachmentsFolders
                        End If

                        strFolderStatus = intFolderFilesProcessed & " of " & intMergedTotalFiles & " folders. Working on " & strItem1
                        ' Reports the folder position, together with the PST-level status text as
                        ' the title.
                        BackgroundWorker1.ReportProgress(intFolderFilesProcessed, New mFileHandling.ControlWithText(strFolderStatus, intMergedTotalFiles, mFileHandling.ControlWithText.eStatusBar.StatusTextWithTitle, strStatusBar, ""))
                        ' ConvertRdoFolderToPdf appends to the ByRef strings it receives when they
                        ' are non-empty. They are cleared here so each call returns only this
                        ' folder's values.
                        strTotalConverted = ""
                        strFolderSourceFiles = ""
                        strFolderAttachmentsToEmbed = ""
                        strFolderAttachmentsCount = ""
                        strFolderAllAttachmentsFolders = ""

                        ' Passes the folder path as the key for GetFolderFromPath and the PST key
                        ' for picking the RDO session. It returns the folder's vbCrLf list of
                        ' produced PDFs and fills the per-folder ByRef outputs.
                        strTotalConverted = ConvertRdoFolderToPdf(SQL, BackgroundWorker1, e, strFolderPath, strItem1, strItem, strFolderSourceFiles, strFolderAttachmentsToEmbed, intFolderTotalFiles, strFolderAttachmentsCount, strFolderAllAttachmentsFolders, strPstOnePdfFilePath)

                        ' Leaves the folder loop on cancellation. The merge block below still
                        ' runs, so whatever was gathered before the stop is merged.
                        If BackgroundWorker1.CancellationPending Then
                            Exit For
                        End If

                        ' Merged mode appends this folder's lists to the PST-wide ones with
                        ' vbCrLf, so the lists stay aligned entry by entry across folders. The
                        ' item totals are summed for the embed step.
                        If blnMergePstToOnePdf Then

                            If strPdfFilesToMerge = "" Then
                                strPdfFilesToMerge = strTotalConverted
                            Else
                                strPdfFilesToMerge = strPdfFilesToMerge & vbCrLf & strTotalConverted
                            End If

                            If strSourceFiles = "" Then
                                strSourceFiles = strFolderSourceFiles
                            Else
                                strSourceFiles = strSourceFiles & vbCrLf & strFolderSourceFiles
                            End If

                            If strAttachmentsToEmbed = "" Then
                                strAttachmentsToEmbed = strFolderAttachmentsToEmbed
                            Else
                                strAttachmentsToEmbed = strAttachmentsToEmbed & vbCrLf & strFolderAttachmentsToEmbed
                            End If

                            If strAttachmentsCount = "" Then
                                strAttachmentsCount = strFolderAttachmentsCount
                            Else
                                strAttachmentsCount = strAttachmentsCount & vbCrLf & strFolderAttachmentsCount
                            End If

                            If strAllAttachmentsFolders = "" Then
                                strAllAttachmentsFolders = strFolderAllAttachmentsFolders
                            Else
                                strAllAttachmentsFolders = strAllAttachmentsFolders & vbCrLf & strFolderAllAttachmentsFolders
                            End If


                            intMergedEmailFilesCount = intMergedEmailFilesCount + intFolderTotalFiles

                        Else
                            ' Without merging, nothing is carried from one folder to the next, so
                            ' every accumulator is cleared.
                            strTotalConverted = ""
                            strFolderSourceFiles = ""
                            strFolderAttachmentsToEmbed = ""
                            strFolderAllAttachmentsFolders = ""
                            intMergedEmailFilesCount = 0
                            strAllAttachmentsFolders = ""
                            strAttachmentsCount = ""
                            strAttachmentsToEmbed = ""
                            strSourceFiles = ""
                            strPdfFilesToMerge = ""
                        End If

                    End If
                Next

                'combine files
                If blnMergePstToOnePdf Then

                    ' Merging needs at least one produced PDF and a target path.
                    If strPdfFilesToMerge <> "" Then
                        If strPstOnePdfFilePath <> "" Then
                            Dim strResponse As String = ""
                            Dim strUserInputs As String = ""

                            ' intEmailAtEnd is passed to the merger as its skip value.
                            Dim intSkip As Integer = objGlobalSettings.intEmailAtEnd

                            ' Request format: encoded PDF list | encoded source list | encoded
                            ' output path | skip | "0" | "" | "" | "". That is eight fields, for
                            ' example "P|S|O|1|0|||" when intEmailAtEnd is 1.
                            strUserInputs = mWordAutomation.EncodeFriendlyCommandParameter(strPdfFilesToMerge) & "|" & mWordAutomation.EncodeFriendlyCommandParameter(strSourceFiles) & "|" & mWordAutomation.EncodeFriendlyCommandParameter(strPstOnePdfFilePath) & "|" & intSkip & "|" & "0" & "|" & "|" & "|" & ""

                            ' The merger returns the merged file's path, or an empty string, in
                            ' which case embedding and stamping are skipped.
                            strResponse = mPdfMerger.PerformPDFMerger(strUserInputs)
                            If strResponse <> "" Then
                                ' SaveAllToFolder embeds every collected attachment file, passing
                                ' the total item count and the per-attachment label lines built in
                                ' ConvertRdoFolderToPdf.
                                If intAttachmentType = enPDFExportMode.SaveAllToFolder Then

                                    Dim objArray() As String = Split(strAttachmentsToEmbed, vbCrLf)
                                    mPdfMerger.EmbedAttachmentToExistingPdfFile(strResponse, objArray, "", intMergedEmailFilesCount, strAttachmentsCount)

                                Else
                                    ' The other modes embed the unsupported files from each item's
                                    ' attachment folder into the merged PDF and then delete that
                                    ' folder.
                                    Dim objArray As Object = Split(strAllAttachmentsFolders, vbCrLf)
                                    For Each itm As Object In objArray
                                        ' On Error Resume Next set here stays in force for the
                                        ' rest of this routine, including later PSTs. One failing
                                        ' folder therefore does not stop the others, and later
                                        ' errors no longer reach the handler.
                                        On Error Resume Next
                                        If My.Computer.FileSystem.DirectoryExists(itm) Then
                                            mPdfMerger.EmbedUnsupportedAttachmentsToPdf(itm, strResponse)
                                            My.Computer.FileSystem.DeleteDirectory(itm, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                                        End If
                                        Err.Clear()
                                    Next
                                End If
                            End If

                            ' The merged PDF is stamped after embedding; the watermark and
                            ' password call runs last and returns the final path.
                            If strResponse <> "" Then
                                mPdfMerger.AddPageNumberAndFooterCaption(strResponse)
                                strResponse = mPdfMerger.ProcessWatermarkPasswordAction(strResponse, False)
                            End If
                        End If
                    End If
                    ' Clears the PST-wide accumulators so the next PST starts empty.
                    strTotalConverted = ""
                    strFolderSourceFiles = ""
                    strFolderAttachmentsToEmbed = ""
                    strFolderAllAttachmentsFolders = ""
                    intMergedEmailFilesCount = 0
                    strAllAttachmentsFolders = ""
                    strAttachmentsCount = ""
                    strAttachmentsToEmbed = ""
                    strSourceFiles = ""
                    strPdfFilesToMerge = ""
                End If

            End If

        Next

        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.ProcessPstToPdf")
    End Sub

    ''' <summary>
    ''' Converts the items of one PST folder and returns a vbCrLf list in which each item
    ''' contributes its PDF path followed by its attachment PDF path or paths. The ByRef outputs
    ''' carry data for a PST-level merge: strSourceFiles pairs each subject with its linked files,
    ''' and strAttachmentsToEmbed and strAttachmentsCount serve SaveAllToFolder.
    ''' strAllAttachmentsFolders lists the temp attachment folders, and intTotalFiles is the item
    ''' count. When blnMergeFolderToOnePdf is set, per-item PDFs go to a temp folder and are merged
    ''' here into &lt;output folder&gt;\&lt;folder name&gt;.pdf.
    ''' </summary>
    Public Function ConvertRdoFolderToPdf(SQL$, ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As DoWorkEventArgs, strFolderOutputPdf As String, strPstFolderPath As String, strPstFilePath As String, ByRef strSourceFiles As String, ByRef strAttachmentsToEmbed As String, ByRef intTotalFiles As Integer, ByRef strAttachmentsCount As String, ByRef strAllAttachmentsFolders As String, ByRef strPstOnePdfFilePath As String) As String
        ' Returns Nothing, the default for a String function, when settings were never loaded.
        If objGlobalSettings Is Nothing Then Exit Function
        On Error GoTo L2
        Dim intCurrentFile As Integer = 0
        Dim intProcessedFiles As Integer = 0
        Dim strPdfDestinationFolderPath As String = ""
        Dim strDocFolderPath As String = ""
        Dim strCombinedPdfFiles As String = ""
        Dim strOnePdfFilePath As String = ""
        Dim strPdfSourceFiles As String = ""
        Dim strAttachmentsPdfFile As String = ""
        Dim strPdfFile As String = ""
        Dim strEmailSubject As String = ""
        Dim blnAttachFile As Boolean = False
        Dim strTotalConverted As String = ""
        Dim blnAttachments As Boolean = True
        Dim strStatusBar As String = ""
        Dim strLinkedPdfFiles As String = ""
        Dim strPdfFiles As String = ""
        Dim strAttachmentsFolders As String = ""
        Dim strDestinationSubFolder As String = ""
        Dim objOutlookItem As Object = Nothing
        Dim strAttachmentNamePrefix As String = ""
        Dim strOnePdfFolderName As String = ""
        Dim blnIncludeAttachments As Boolean
        Dim blnIncludeInline As Boolean
        Dim intAttachments As Integer = 0
        Dim strOnePdfName As String = ""
        Dim strOnePdfDocFilePath As String = ""
        Dim objrdFolder As Object = Nothing
        Dim objrdItems As Object = Nothing

        ' The session is chosen by PST key and becomes the shared objRdoSession. A key missing
        ' from the collection raises an error that goes to the handler.
        mRedemption.objRdoSession = objRdoSessionCollection.Item(strPstFilePath)
        objrdFolder = mRedemption.objRdoSession.GetFolderFromPath(strPstFolderPath)

        If objrdFolder IsNot Nothing Then

            ' Folder merge: the merged file takes the RDO folder's display name, and intermediates
            ' go to a new GUID folder under the temp path, deleted at the end.
            If blnMergeFolderToOnePdf Then

                strOnePdfName = objrdFolder.Name

                If strOnePdfName <> "" Then
                    ' Example: output folder "D:\Out\Archive\Inbox" and folder name "Inbox" give
                    ' "D:\Out\Archive\Inbox\Inbox.pdf".
                    strOnePdfFilePath = mFileHandling.fncClearEndSlash(strFolderOutputPdf) & "\" & strOnePdfName & ".pdf"

                    strOnePdfDocFilePath = mFileHandling.fncClearEndSlash(mFileHandling.fncGetTempPath()) & "\" & mFileHandling.GenerateGUID()

                    If Not My.Computer.FileSystem.DirectoryExists(strOnePdfDocFilePath) Then
                        My.Computer.FileSystem.CreateDirectory(strOnePdfDocFilePath)
                    End If

                End If
            Else
                ' Without a folder merge, item PDFs are written straight into the output folder.
                strOnePdfDocFilePath = strFolderOutputPdf
            End If

            ' A non-empty SQL string is applied as an RDO Restrict filter, so the count and the
            ' loop cover only the matching items.
            If SQL <> "" Then
                objrdItems = objrdFolder.Items.Restrict(SQL)
            Else
                objrdItems = objrdFolder.Items
            End If

            ' The ByRef intTotalFiles is set before the loop. It serves as the progress maximum
            ' and, for SaveAllToFolder, as the email count passed to the embed calls.
            intTotalFiles = objrdItems.Count
            If intTotalFiles > 0 Then
                Dim strDocFilesOption1 As String = ""
                Dim strDocFilesOption2 As String = ""
                Dim strDocFilesOption3 As String = ""
                Dim strDocFilesOption4 As String = ""
                Dim strDocFilesOption5 As String = ""
                Dim strDocFilesOptionSepBy1 As String = ""
                Dim strDocFilesOptionSepBy11 As String = ""
                Dim strDocFilesOptionSepBy12 As String = ""
                Dim strDocFilesOptionSepBy13 As String = ""
                Dim strEmailDefaultName As String = ""
                Dim strEmailMsgClass As String = ""
                ' One pass per item: pick the naming settings by message class, render the body,
                ' save attachments, build the file name, convert, and handle attachments per mode.
                For Each objOutlookItem In objrdItems
                    If BackgroundWorker1.CancellationPending = True Then
                        e.Cancel = True
                        Exit For
                    Else
                        intProcessedFiles = intProcessedFiles + 1
                        If objOutlookItem IsNot Nothing Then
                            ' Matching is done on the upper-cased class with InStr, so sub-classes
                            ' match too. "IPM.Note.SMIME" uses the mail settings,
                            ' "IPM.Schedule.Meeting.Request" the appointment settings, and
                            ' "IPM.Contact" falls to the "Subject" default.
                            strEmailMsgClass = UCase(objOutlookItem.MessageClass)
                            If InStr(strEmailMsgClass, "IPM.NOTE") > 0 Or InStr(strEmailMsgClass, "IPM.POST") > 0 Then
                                strDocFilesOption1 = objGlobalSettings.strDefaultNameMail1
                                strDocFilesOption2 = objGlobalSettings.strDefaultNameMail2
                                strDocFilesOption3 = objGlobalSettings.strDefaultNameMail3
                                strDocFilesOption4 = objGlobalSettings.strDefaultNameMail4
                                strDocFilesOption5 = objGlobalSettings.strDefaultNameMail5
                                strDocFilesOptionSepBy1 = objGlobalSettings.strDefaultNameSeparatorMail
                                strDocFilesOptionSepBy11 = objGlobalSettings.strDefaultNameSeparatorMail2
                                strDocFilesOptionSepBy12 = objGlobalSettings.strDefaultNameSeparatorMail3
                                strDocFilesOptionSepBy13 = objGlobalSettings.strDefaultNameSeparatorMail4
                            ElseIf InStr(strEmailMsgClass, "IPM.APPOINTMENT") > 0 Or InStr(strEmailMsgClass, "IPM.SCHEDULE") > 0 Or InStr(strEmailMsgClass, "IPM.MEETING") > 0 Then
                                strDocFilesOption1 = objGlobalSettings.strDefaultNameAppointment1
                                strDocFilesOption2 = objGlobalSettings.strDefaultNameAppointment2
                                strDocFilesOption3 = objGlobalSettings.strDefaultNameAppointment3
                                strDocFilesOption4 = objGlobalSettings.strDefaultNameAppointment4
                                strDocFilesOption5 = objGlobalSettings.strDefaultNameAppointment5
                                strDocFilesOptionSepBy1 = objGlobalSettings.strDefaultNameSeparatorAppointment
                                strDocFilesOptionSepBy11 = objGlobalSettings.strDefaultNameSeparatorAppointment2
                                strDocFilesOptionSepBy12 = objGlobalSettings.strDefaultNameSeparatorAppointment3
                                strDocFilesOptionSepBy13 = objGlobalSettings.strDefaultNameSeparatorAppointment4
                            ElseIf InStr(strEmailMsgClass, "IPM.TASK") > 0 Then
                                strDocFilesOption1 = objGlobalSettings.strDefaultNameTask1
                                strDocFilesOption2 = objGlobalSettings.strDefaultNameTask2
                                strDocFilesOption3 = objGlobalSettings.strDefaultNameTask3
                                strDocFilesOption4 = objGlobalSettings.strDefaultNameTask4
                                strDocFilesOption5 = objGlobalSettings.strDefaultNameTask5
                                strDocFilesOptionSepBy1 = objGlobalSettings.strDefaultNameSeparatorTask
                                strDocFilesOptionSepBy11 = objGlobalSettings.strDefaultNameSeparatorTask2
                                strDocFilesOptionSepBy12 = objGlobalSettings.strDefaultNameSeparatorTask3
                                strDocFilesOptionSepBy13 = objGlobalSettings.strDefaultNameSeparatorTask4
                            Else
                                strDocFilesOption1 = "Subject"
                            End If

                            ' An empty first naming option falls back to the subject, so a name
                            ' part is always requested.
                            If strDocFilesOption1 = "" Then strDocFilesOption1 = "Subject"

                            ' Per-item values are reset so nothing from the previous item leaks
                            ' into this one.
                            blnAttachments = False
                            intAttachments = 0
                            strLinkedPdfFiles = ""
                            strPdfSourceFiles = ""
                            strEmailSubject = ""
                            strAttachmentsPdfFile = ""
                            strPdfDestinationFolderPath = ""
                            strDestinationSubFolder = ""
                            strEmailSubjectFromAddin = ""

                            strEmailSubject = objOutlookItem.Subject
                            ' The subject is also published in the module-level
                            ' strEmailSubjectFromAddin while this item is being converted.
                            strEmailSubjectFromAddin = strEmailSubject
                            strStatusBar = intProcessedFiles & " of " & intTotalFiles & " emails converted to PDF. Working on '" & strEmailSubject & "'"
                            BackgroundWorker1.ReportProgress(intProcessedFiles, New mFileHandling.ControlWithText(strStatusBar, intTotalFiles, mFileHandling.ControlWithText.eStatusBar.StatusText, "", ""))

                            ' Produces the body document with inline CID images resolved to files.
                            ' Every later conversion step depends on this file existing.
                            strDocFolderPath = mWordAutomation.ReplaceinlineImageCIDToFilePath(objOutlookItem, "")

                            strAttachmentNamePrefix = mDeriveNameFromOutlookItem.GetDefaultNameForAttachment(objOutlookItem)

                            If My.Computer.FileSystem.FileExists(strDocFolderPath) Then
                                ' In any mode other than _Default, regular attachments (not inline
                                ' ones) are saved to a new GUID folder under the temp path. The
                                ' returned value is that folder, which later code lists, embeds
                                ' from and deletes.
                                If intAttachmentType <> enPDFExportMode._Default Then
                                    blnAttachments = True
                                    blnIncludeAttachments = True
                                    blnIncludeInline = False
                                    strAttachmentsPdfFile = mWordAutomation.subSaveAttachmentsToFolder(objOutlookItem, mFileHandling.fncClearEndSlash(mFileHandling.fncGetTempPath()), mFileHandling.GenerateGUID(), blnIncludeAttachments, blnIncludeInline, False, False, strDocFolderPath, False)
                                Else
                                    blnAttachments = False
                                End If
                            End If

                            ' Builds the file name from up to five configured parts joined by up
                            ' to four separators.
                            strEmailDefaultName = mDeriveNameFromOutlookItem.GetBatchDefaultNameForDocument(objOutlookItem, strDocFilesOption1, strDocFilesOption2, strDocFilesOption3, strDocFilesOption4, strDocFilesOption5, strDocFilesOptionSepBy1, strDocFilesOptionSepBy11, strDocFilesOptionSepBy12, strDocFilesOptionSepBy13)

                            If strEmailDefaultName <> "" Then

                                strPdfDestinationFolderPath = mFileHandling.fncClearEndSlash(strOnePdfDocFilePath) & "\" & mFileHandling.GetValidWindowsFileName(strEmailDefaultName)

                                ' When the full path is longer than 255 characters, the last four
                                ' characters of the name are cut once and the path is rebuilt. For
                                ' example, a 258-character path becomes 254.
                                If Len(strPdfDestinationFolderPath) > 255 Then
                                    strEmailDefaultName = Left(strEmailDefaultName, Len(strEmailDefaultName) - 4)
                                    strPdfDestinationFolderPath = mFileHandling.fncClearEndSlash(strOnePdfDocFilePath) & "\" & mFileHandling.GetValidWindowsFileName(strEmailDefaultName)
                                End If

                                ' If the extensionless target already exists, "_" and a number
                                ' from mFunctions.GetRandom(11, 99) are appended to keep it
                                ' distinct.
                                If My.Computer.FileSystem.FileExists(strPdfDestinationFolderPath) Then
                                    strPdfDestinationFolderPath = mFileHandling.fncClearEndSlash(strOnePdfDocFilePath) & "\" & mFileHandling.GetValidWindowsFileName(strEmailDefaultName) & "_" & mFunctions.GetRandom(11, 99)
                                End If
                            End If

                            ' Each item's attachment folder is recorded so the merge step can
                            ' embed from it and then delete it.
                            If strAttachmentsPdfFile <> "" Then
                                If strAllAttachmentsFolders = "" Then
                                    strAllAttachmentsFolders = strAttachmentsPdfFile
                                Else
                                    strAllAttachmentsFolders = strAllAttachmentsFolders & vbCrLf & strAttachmentsPdfFile
                                End If
                            End If

                            ' Re-arms the error handler for this item, because the cleanup at the
                            ' end of the previous item switched to Resume Next.
                            On Error GoTo L2

                            If My.Computer.FileSystem.FileExists(strDocFolderPath) Then
                                If strPdfDestinationFolderPath <> "" Then

                                    ' Attach-file behaviour applies only to
                                    ' SeparateFilesSavedPDFMerged without a folder merge. The flag
                                    ' is never reset inside the loop, and it is passed to the Word
                                    ' conversion.
                                    If intAttachmentType = enPDFExportMode.SeparateFilesSavedPDFMerged Then
                                        If blnMergeFolderToOnePdf = False Then
                                            blnAttachFile = True
                                        End If
                                    End If

                                    ' Converts the body document and replaces the target with the
                                    ' path actually produced.
                                    strPdfDestinationFolderPath = Trim(mWordAutomation.fncConvertRTF2WordDocuments(strDocFolderPath, strPdfDestinationFolderPath, blnAttachFile, False, 0, 0))

                                    ' These modes convert attachments to PDF; the folder-based
                                    ' modes are handled in the Else branch.
                                    If Not (intAttachmentType = enPDFExportMode.SaveAllToFolder) And Not (intAttachmentType = enPDFExportMode.SeparateFileSavedIntoPDFFolder) Then
                                        If blnAttachments Then
                                            If strAttachmentsPdfFile <> "" Then
                                                ' Without any merge, AttachmentsToPDF gets the
                                                ' sub-folder variable and False. Under a merge it
                                                ' gets True and no sub-folder, since the merged file
                                                ' takes the attachments.
                                                If blnMergeFolderToOnePdf = False And blnMergePstToOnePdf = False Then
                                                    strPdfSourceFiles = mExportToWordApp.AttachmentsToPDF(strPdfDestinationFolderPath, strAttachmentsPdfFile, BackgroundWorker1, e, intProcessedFiles, "", strLinkedPdfFiles, False, intAttachments, strDestinationSubFolder)
                                                Else
                                                    strPdfSourceFiles = mExportToWordApp.AttachmentsToPDF(strPdfDestinationFolderPath, strAttachmentsPdfFile, BackgroundWorker1, e, intProcessedFiles, "", strLinkedPdfFiles, True, intAttachments, "")
                                                End If
                                            End If
                                            ' ".PASSWORD" is a marker result that is not a file,
                                            ' so it is cleared before the value is used as a path.
                                            If strPdfSourceFiles = ".PASSWORD" Then
                                                strPdfSourceFiles = ""
                                            End If

                                            ' Attach-file mode embeds the unsupported attachments
                                            ' into the email PDF and stamps it, passing True to
                                            ' the watermark and password step.
                                            If blnAttachFile Then
                                                If strPdfDestinationFolderPath <> "" Then
                                                    If strAttachmentsPdfFile <> "" Then
                                                        mPdfMerger.EmbedUnsupportedAttachmentsToPdf(strAttachmentsPdfFile, strPdfDestinationFolderPath)
                                                    End If
                                                    mPdfMerger.AddPageNumberAndFooterCaption(strPdfDestinationFolderPath)
                                                    strPdfDestinationFolderPath = mPdfMerger.ProcessWatermarkPasswordAction(strPdfDestinationFolderPath, True)
                                                End If
                                            Else
                                                ' And binds tighter than Or, so this reads as
                                                ' (SeparateFilesSaved with neither merge) Or
                                                ' SoleFilesSavedStructuredEmbeddedInPDF. The
                                                ' structured mode therefore stamps the email PDF
                                                ' even when a merge is active.
                                                If (intAttachmentType = enPDFExportMode.SeparateFilesSaved And blnMergeFolderToOnePdf = False) And blnMergePstToOnePdf = False Or intAttachmentType = enPDFExportMode.SoleFilesSavedStructuredEmbeddedInPDF Then
                                                    ' The email PDF takes the unsupported attachments
                                                    ' unless the structured mode produced an existing
                                                    ' attachment PDF, which takes them below instead.
                                                    If intAttachmentType <> enPDFExportMode.SoleFilesSavedStructuredEmbeddedInPDF Or Not My.Computer.FileSystem.FileExists(strPdfSourceFiles) Then
                                                        If strAttachmentsPdfFile <> "" Then
                                                            mPdfMerger.EmbedUnsupportedAttachmentsToPdf(strAttachmentsPdfFile, strPdfDestinationFolderPath)
                                                        End If
                                                    End If

                                                    mPdfMerger.AddPageNumberAndFooterCaption(strPdfDestinationFolderPath)
                                                    strPdfDestinationFolderPath = mPdfMerger.ProcessWatermarkPasswordAction(strPdfDestinationFolderPath, False)
                                                End If

                                                ' Structured mode: the separate attachment PDF gets
                                                ' the embeds and the same stamping.
                                                If intAttachmentType = enPDFExportMode.SoleFilesSavedStructuredEmbeddedInPDF Then
                                                    If strPdfSourceFiles <> "" Then
                                                        If My.Computer.FileSystem.FileExists(strPdfSourceFiles) Then
                                                            If strAttachmentsPdfFile <> "" Then
                                                                mPdfMerger.EmbedUnsupportedAttachmentsToPdf(strAttachmentsPdfFile, strPdfSourceFiles)
                                                            End If
                                                            mPdfMerger.AddPageNumberAndFooterCaption(strPdfSourceFiles)
                                                            strPdfSourceFiles = mPdfMerger.ProcessWatermarkPasswordAction(strPdfSourceFiles, False)
                                                        End If
                                                    End If
                                                End If
                                            End If

                                            ' Without a merge, one "Attachments =N" line is added
                                            ' per item, using the count AttachmentsToPDF reported.
                                            If blnMergeFolderToOnePdf = False And blnMergePstToOnePdf = False Then
                                                If strAttachmentsCount = "" Then
                                                    strAttachmentsCount = "Attachments =" & intAttachments
                                                Else
                                                    strAttachmentsCount = strAttachmentsCount & vbCrLf & "Attachments =" & intAttachments
                                                End If
                                            End If
                                        Else
                                            ' An item without attachments is stamped here only
                                            ' when nothing is merged; merged output is stamped
                                            ' once at the end.
                                            If blnMergeFolderToOnePdf = False And blnMergePstToOnePdf = False Then
                                                mPdfMerger.AddPageNumberAndFooterCaption(strPdfDestinationFolderPath)
                                                strPdfDestinationFolderPath = mPdfMerger.ProcessWatermarkPasswordAction(strPdfDestinationFolderPath, False)
                                            End If
                                        End If

                                        ' With both sub-folder settings on, the finished email PDF
                                        ' is moved into the folder AttachmentsToPDF reported back
                                        ' in strDestinationSubFolder.
                                        If blnAttachFile = False Then
                                            If blnMergeFolderToOnePdf = False And blnMergePstToOnePdf = False Then
                                                If objGlobalSettings.intOutputToSubFolder <> 0 And objGlobalSettings.intOutputEmailPDFToSubFolder <> 0 Then
                                                    If strDestinationSubFolder <> "" Then
                                                        If My.Computer.FileSystem.DirectoryExists(strDestinationSubFolder) Then
                                                            Dim blnEmptySubFolder As Boolean = False
                                                            Dim objCountFiles As System.IO.DirectoryInfo = Nothing
                                                            objCountFiles = My.Computer.FileSystem.GetDirectoryInfo(strDestinationSubFolder)
                                                            If objCountFiles IsNot Nothing Then
                                                                ' A sub-folder left empty is deleted instead of
                                                                ' receiving the email PDF, which then stays in
                                                                ' place.
                                                                If objCountFiles.GetFiles().Count() = 0 Then
                                                                    blnEmptySubFolder = True
                                                                End If

                                                            End If
                                                            objCountFiles = Nothing
                                                            If blnEmptySubFolder Then
                                                                ' On Error Resume Next from here stays in force for
                                                                ' the rest of this item until the handler is
                                                                ' re-armed for the next one.
                                                                On Error Resume Next
                                                                My.Computer.FileSystem.DeleteDirectory(strDestinationSubFolder,
                                                                                                Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                                                                Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)


                                                                Err.Clear()
                                                            Else
                                                                Dim strDestinationFile As String = ""
                                                                strDestinationFile = mFileHandling.fncClearEndSlash(strDestinationSubFolder) & "\" & mFileHandling.fncGetFileName(strPdfDestinationFolderPath)
                                                                ' On a name clash, "_" plus
                                                                ' mFunctions.GetRandom(100, 999) is inserted before
                                                                ' ".pdf", so "Invoice.pdf" becomes, for example,
                                                                ' "Invoice_437.pdf".
                                                                If My.Computer.FileSystem.FileExists(strDestinationFile) Then


                                                                    Dim strDestinationFileName As String = ""
                                                                    Dim strDestinationFolder As String = ""
                                                                    strDestinationFolder = mFileHandling.fncGetFolderPath(strDestinationFile)
                                                                    strDestinationFileName = mFileHandling.GetFileNameWithoutExtension(strDestinationFile)

                                                                    strDestinationFile = mFileHandling.fncClearEndSlash(strDestinationFolder) & "\" & strDestinationFileName & "_" & mFunctions.GetRandom(100, 999) & ".pdf"
                                                                End If

                                                                strDestinationFile = mFileHandling.GetTruncatedFullFilePath(strDestinationFile)
                                                                ' The move overwrites any existing target, and the
                                                                ' item's path then follows the moved file.
                                                                My.Computer.FileSystem.MoveFile(strPdfDestinationFolderPath, strDestinationFile, True)
                                                                strPdfDestinationFolderPath = strDestinationFile
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If


                                    Else
                                        ' SaveAllToFolder keeps attachments as files embedded in
                                        ' the PDF rather than converting them.
                                        If intAttachmentType = enPDFExportMode.SaveAllToFolder Then
                                            If strPdfDestinationFolderPath IsNot Nothing Then
                                                If strPdfDestinationFolderPath <> "" Then
                                                    Dim strAttachmentsfromfolder() As String
                                                    Dim intAttachmentsCount As Integer = 0

                                                    strAttachmentsfromfolder = GetAttachmentsInfo(strAttachmentsPdfFile, intAttachmentsCount)


                                                    If blnMergeFolderToOnePdf = False And blnMergePstToOnePdf = False Then
                                                        If intAttachmentsCount > 0 Then
                                                            ' Without any merge, the attachments are embedded
                                                            ' into this item's PDF right away, and the PDF is
                                                            ' then stamped.
                                                            mPdfMerger.EmbedAttachmentToExistingPdfFile(strPdfDestinationFolderPath, strAttachmentsfromfolder, "", intTotalFiles, "")
                                                        End If
                                                        mPdfMerger.AddPageNumberAndFooterCaption(strPdfDestinationFolderPath)
                                                        strPdfDestinationFolderPath = mPdfMerger.ProcessWatermarkPasswordAction(strPdfDestinationFolderPath, False)
                                                    End If

                                                    ' Adds one "Email : <subject>" line for every entry
                                                    ' of the returned list. For example, three
                                                    ' attachments on "Invoice" add three identical
                                                    ' lines, one label per embedded file for the later
                                                    ' merge embed.
                                                    If intAttachmentsCount > 0 Then
                                                        For Each objItem As String In strAttachmentsfromfolder
                                                            If strAttachmentsCount = "" Then
                                                                strAttachmentsCount = "Email : " & strEmailSubject
                                                            Else
                                                                strAttachmentsCount = strAttachmentsCount & vbCrLf & "Email : " & strEmailSubject
                                                            End If
                                                        Next
                                                    End If
                                                    ' The item's attachment paths are appended for the
                                                    ' PST-level or folder-level embed.
                                                    If strAttachmentsToEmbed = "" Then
                                                        strAttachmentsToEmbed = Join(strAttachmentsfromfolder, vbCrLf)
                                                    Else
                                                        strAttachmentsToEmbed = strAttachmentsToEmbed & vbCrLf & Join(strAttachmentsfromfolder, vbCrLf)
                                                    End If

                                                End If
                                            End If
                                        Else
                                            ' The attachment files are copied into a folder. Under
                                            ' a folder merge it sits beside the merged folder PDF,
                                            ' under a PST merge beside the PST PDF, and otherwise
                                            ' beside the item PDF.
                                            If intAttachmentType = enPDFExportMode.SeparateFileSavedIntoPDFFolder Then

                                                If strPdfDestinationFolderPath IsNot Nothing Then
                                                    If strPdfDestinationFolderPath <> "" Then
                                                        Dim strAttachmentsfromfolder() As String
                                                        Dim strOutputFolderPath As String = ""
                                                        Dim intAttachmentsCount As Integer

                                                        If blnMergeFolderToOnePdf Or blnMergePstToOnePdf Then
                                                            Dim strOutputSubFolderOutputName As String = ""
                                                            If blnMergeFolderToOnePdf Then
                                                                ' Example: strOnePdfFilePath "D:\Out\Inbox.pdf" and
                                                                ' strOnePdfName "Inbox" give the folder
                                                                ' "D:\Out\Inbox_Attachments", after the path has
                                                                ' been truncated to leave 12 characters for the
                                                                ' suffix.
                                                                strOutputFolderPath = mFileHandling.fncGetFolderPath(strOnePdfFilePath)
                                                                strOutputSubFolderOutputName = mFileHandling.GetFileNameWithoutExtension(strOnePdfName)
                                                            Else
                                                                If blnMergePstToOnePdf Then
                                                                    strOutputFolderPath = mFileHandling.fncGetFolderPath(strPstOnePdfFilePath)
                                                                    strOutputSubFolderOutputName = mFileHandling.GetFileNameWithoutExtension(strPstOnePdfFilePath)
                                                                End If

                                                            End If

                                                            Dim strTempOutputFolderPath As String = ""
                                                            strTempOutputFolderPath = mFileHandling.fncClearEndSlash(strOutputFolderPath) & "\" & strOutputSubFolderOutputName

                                                            strTempOutputFolderPath = mFileHandling.GetTruncatedFullFolderPath(strTempOutputFolderPath, Len("_Attachments"))

                                                            strOutputFolderPath = mFileHandling.fncClearEndSlash(strTempOutputFolderPath) & "_Attachments"

                                                        Else
                                                            strOutputFolderPath = mFileHandling.fncGetFolderPath(strPdfDestinationFolderPath)
                                                            ' Without a merge and with sub-folder output on, the
                                                            ' folder is named after the item PDF with "_PDFs" or
                                                            ' "_Attachments", exactly as in ProcessEmailToPdf.
                                                            ' It is recorded for the move below.
                                                            If objGlobalSettings.intOutputToSubFolder <> 0 Then
                                                                Dim strTempOutputFolderPath As String = ""
                                                                Dim strOutputSubFolderName As String = ""
                                                                strOutputSubFolderName = mFileHandling.GetFileNameWithoutExtension(mFileHandling.GetFolderNameFromPath(strPdfDestinationFolderPath))
                                                                strTempOutputFolderPath = mFileHandling.fncClearEndSlash(strOutputFolderPath) & "\" & strOutputSubFolderName
                                                                If objGlobalSettings.intOutputEmailPDFToSubFolder <> 0 Then
                                                                    strTempOutputFolderPath = mFileHandling.GetTruncatedFullFolderPath(strTempOutputFolderPath, Len("_PDFs"))
                                                                    strOutputFolderPath = mFileHandling.fncClearEndSlash(strTempOutputFolderPath) & "_PDFs"
                                                                Else
                                                                    strTempOutputFolderPath = mFileHandling.GetTruncatedFullFolderPath(strTempOutputFolderPath, Len("_Attachments"))
                                                                    strOutputFolderPath = mFileHandling.fncClearEndSlash(strTempOutputFolderPath) & "_Attachments"
                                                                End If


                                                                strDestinationSubFolder = strOutputFolderPath
                                                            End If
                                                        End If

                                                        intAttachmentsCount = 0
                                                        ' The target folder is created only when there is
                                                        ' something to copy, and every file receives the
                                                        ' prefix derived from the item.
                                                        strAttachmentsfromfolder = GetAttachmentsInfo(strAttachmentsPdfFile, intAttachmentsCount)
                                                        If intAttachmentsCount > 0 Then
                                                            If Not (My.Computer.FileSystem.DirectoryExists(strOutputFolderPath)) Then
                                                                My.Computer.FileSystem.CreateDirectory(strOutputFolderPath)
                                                            End If
                                                            mPdfMerger.CopyAttachmentsToDestinationFolder(strOutputFolderPath, strAttachmentsfromfolder, strAttachmentNamePrefix)
                                                        End If

                                                        ' Without a merge, the item PDF is stamped and then
                                                        ' goes through the same empty-folder and move rules
                                                        ' as in the other branch.
                                                        If blnMergeFolderToOnePdf = False And blnMergePstToOnePdf = False Then
                                                            mPdfMerger.AddPageNumberAndFooterCaption(strPdfDestinationFolderPath)
                                                            strPdfDestinationFolderPath = mPdfMerger.ProcessWatermarkPasswordAction(strPdfDestinationFolderPath, False)
                                                            If objGlobalSettings.intOutputToSubFolder <> 0 And objGlobalSettings.intOutputEmailPDFToSubFolder <> 0 Then

                                                                If strDestinationSubFolder <> "" Then
                                                                    If My.Computer.FileSystem.DirectoryExists(strDestinationSubFolder) Then
                                                                        Dim blnEmptySubFolder As Boolean = False
                                                                        Dim objCountFiles As System.IO.DirectoryInfo = Nothing
                                                                        objCountFiles = My.Computer.FileSystem.GetDirectoryInfo(strDestinationSubFolder)
                                                                        If objCountFiles IsNot Nothing Then
                                                                            If objCountFiles.GetFiles().Count() = 0 Then
                                                                                blnEmptySubFolder = True
                                                                            End If

                                                                        End If
                                                                        objCountFiles = Nothing
                                                                        If blnEmptySubFolder Then
                                                                            On Error Resume Next
                                                                            My.Computer.FileSystem.DeleteDirectory(strDestinationSubFolder,
                                                                                                            Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                                                                            Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)


                                                                            Err.Clear()
                                                                        Else
                                                                            Dim strDestinationFile As String = ""
                                                                            strDestinationFile = mFileHandling.fncClearEndSlash(strDestinationSubFolder) & "\" & mFileHandling.fncGetFileName(strPdfDestinationFolderPath)
                                                                            If My.Computer.FileSystem.FileExists(strDestinationFile) Then
                                                                                Dim strDestinationFileName As String = ""
                                                                                Dim strDestinationFolder As String = ""
                                                                                strDestinationFolder = mFileHandling.fncGetFolderPath(strDestinationFile)
                                                                                strDestinationFileName = mFileHandling.GetFileNameWithoutExtension(strDestinationFile)

                                                                                strDestinationFile = mFileHandling.fncClearEndSlash(strDestinationFolder) & "\" & strDestinationFileName & "_" & mFunctions.GetRandom(100, 999) & ".pdf"
                                                                            End If

                                                                            strDestinationFile = mFileHandling.GetTruncatedFullFilePath(strDestinationFile)
                                                                            My.Computer.FileSystem.MoveFile(strPdfDestinationFolderPath, strDestinationFile, True)
                                                                            strPdfDestinationFolderPath = strDestinationFile
                                                                        End If
                                                                    End If
                                                                End If

                                                            End If
                                                        End If

                                                    End If
                                                End If

                                            Else
                                                If strAttachmentsPdfFile <> "" Then
                                                    mPdfMerger.EmbedUnsupportedAttachmentsToPdf(strAttachmentsPdfFile, strPdfDestinationFolderPath)
                                                End If
                                            End If
                                        End If

                                    End If

                                    ' Subjects of converted items are collected in order.
                                    If strPdfFiles = "" Then
                                        strPdfFiles = strEmailSubject
                                    Else
                                        strPdfFiles = strPdfFiles & vbCrLf & strEmailSubject
                                    End If

                                    ' Each converted item adds its PDF path and then its
                                    ' attachment PDF paths, so items without attachment PDFs leave
                                    ' an empty entry. For example, "A.pdf", "", "B.pdf",
                                    ' "B_att.pdf".
                                    If strCombinedPdfFiles = "" Then
                                        strCombinedPdfFiles = strPdfDestinationFolderPath & vbCrLf & strPdfSourceFiles
                                    Else
                                        strCombinedPdfFiles = strCombinedPdfFiles & vbCrLf & strPdfDestinationFolderPath & vbCrLf & strPdfSourceFiles
                                    End If

                                    ' The source list pairs each subject with its linked PDF files
                                    ' in the same item order. The merge request takes it as its
                                    ' second field.
                                    If strSourceFiles = "" Then
                                        strSourceFiles = strEmailSubject & vbCrLf & strLinkedPdfFiles
                                    Else
                                        strSourceFiles = strSourceFiles & vbCrLf & strEmailSubject & vbCrLf & strLinkedPdfFiles
                                    End If
                                End If

                                ' Under a PST merge the body document is not deleted here.
                                If blnMergePstToOnePdf = False Then
                                    mWordAutomation.subDeleteTempFilesFolder(strDocFolderPath)
                                End If

                                ' The attachment folder is deleted right away only when no
                                ' folder-merge path was set; otherwise the final embed loop uses
                                ' it and then deletes it.
                                If strOnePdfFilePath = "" Then
                                    On Error Resume Next
                                    If My.Computer.FileSystem.DirectoryExists(strAttachmentsPdfFile) Then
                                        My.Computer.FileSystem.DeleteDirectory(strAttachmentsPdfFile,
                                                                            Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                                            Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                                    End If
                                    Err.Clear()
                                End If

                            End If

                        End If
                        ' Each item's COM object is released inside the loop, so objects do not
                        ' pile up over large folders.
                        mRedemption.ReleaseCOM(objOutlookItem, True)
                        objOutlookItem = Nothing
                    End If
                Next

                mRedemption.ReleaseCOM(objrdItems, True)
                objrdItems = Nothing
                ' Folder merge: the item list and source list go into the same eight-field request
                ' as in ProcessPstToPdf, with intEmailAtEnd as the skip value.
                If blnMergeFolderToOnePdf = True Then

                    If strOnePdfFilePath <> "" Then

                        Dim strFolderOutputFile As String = ""
                        Dim strContent As String = ""

                        Dim intSkipNumberOfPagesFromBeginning As Integer = objGlobalSettings.intEmailAtEnd


                        strContent = mWordAutomation.EncodeFriendlyCommandParameter(strCombinedPdfFiles) & "|" & mWordAutomation.EncodeFriendlyCommandParameter(strSourceFiles) & "|" & mWordAutomation.EncodeFriendlyCommandParameter(strOnePdfFilePath) & "|" & intSkipNumberOfPagesFromBeginning & "|" & "0" & "|" & "|" & "|" & ""
                        strFolderOutputFile = mPdfMerger.PerformPDFMerger(strContent)

                        If strFolderOutputFile <> "" Then

                            If intAttachmentType = enPDFExportMode.SaveAllToFolder Then
                                Dim objArray() As String = Split(strAttachmentsToEmbed, vbCrLf)
                                ' SaveAllToFolder embeds all of the folder's attachment files into
                                ' the merged PDF, along with the item count and the per-file
                                ' labels.
                                mPdfMerger.EmbedAttachmentToExistingPdfFile(strFolderOutputFile, objArray, "", intTotalFiles, strAttachmentsCount)

                            Else

                                ' Other modes embed from each recorded attachment folder and
                                ' delete it. Errors are suppressed per folder, so one bad folder
                                ' does not stop the rest.
                                Dim objArray As Object = Split(strAllAttachmentsFolders, vbCrLf)
                                For Each itm As Object In objArray
                                    On Error Resume Next
                                    If My.Computer.FileSystem.DirectoryExists(itm) Then
                                        mPdfMerger.EmbedUnsupportedAttachmentsToPdf(itm, strFolderOutputFile)
                                        My.Computer.FileSystem.DeleteDirectory(itm, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                                    End If
                                    Err.Clear()
                                Next
                            End If

                        End If

                        ' The merged folder PDF is stamped last, after embedding.
                        If strFolderOutputFile <> "" Then
                            mPdfMerger.AddPageNumberAndFooterCaption(strFolderOutputFile)
                            strFolderOutputFile = mPdfMerger.ProcessWatermarkPasswordAction(strFolderOutputFile, False)
                        End If

                    End If
                End If

            End If

        End If

        objrdFolder = Nothing

        mRedemption.ReleaseCOM(objrdFolder, True)
        objrdItems = Nothing

        ' The temp folder of intermediates is removed after the merge, with errors suppressed.
        If blnMergeFolderToOnePdf = True Then
            On Error Resume Next
            My.Computer.FileSystem.DeleteDirectory(strOnePdfDocFilePath,
                                        Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                        Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
            Err.Clear()
        End If

        ' The list is returned in every mode. ProcessPstToPdf uses it only when merging a whole
        ' PST.
        Return strCombinedPdfFiles
        Exit Function
L2:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.ConvertRdoFolderToPdf")

    End Function

    ''' <summary>
    ''' Converts the messages selected in colItems, each one looked up by entry ID and store ID
    ''' through the RDO session of strCurrentPstPath. The per-item pipeline matches
    ''' ConvertRdoFolderToPdf. When blnMergeEmailsToOnePdf is set, the PDFs go to a temp folder and
    ''' are merged into strPdfDestinationFolder\&lt;strOnePdfName&gt;.pdf.
    ''' </summary>
    Public Sub ProcesEmailsToPdfs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As DoWorkEventArgs)
        ' Returns at once when settings were never loaded.
        If objGlobalSettings Is Nothing Then Exit Sub

        Dim intCurrentFile As Integer = 0
        Dim intProcessedFiles As Integer = 0
        Dim strPdfDestinationFolderPath As String = ""
        Dim strDocFolderPath As String = ""
        Dim strCombinedPdfFiles As String = ""
        Dim strOnePdfFilePath As String = ""
        Dim strPdfSourceFiles As String = ""
        Dim strAttachmentsPdfFile As String = ""
        Dim strPdfFile As String = ""
        Dim strEmailSubject As String = ""
        Dim blnAttachFile As Boolean = False
        Dim strTotalConverted As String = ""
        Dim blnAttachments As Boolean = True
        Dim strStatusBar As String
        Dim intTotalFiles As Integer = 0
        Dim strLinkedPdfFiles As String = ""
        Dim strSourceFiles As String = ""
        Dim strAttachmentsCount As String = ""
        Dim strAttachmentsToEmbed As String = ""
        Dim strPdfFiles As String = ""
        Dim strAttachments As String = ""
        Dim strHTMLTempPath As String = ""
        Dim strDestinationSubFolder As String = ""
        Dim objOutlookItem As Object = Nothing
        Dim strAttachmentNamePrefix As String = ""
        Dim blnIncludeAttachments As Boolean
        Dim blnIncludeInline As Boolean
        Dim intAttachments As Integer = 0
        On Error GoTo L1

        ' Merge mode computes the final path from the current destination first and then redirects
        ' the module-level strPdfDestinationFolder to a new temp GUID folder. That folder is
        ' deleted at the end, and the global keeps the temp path after this routine returns.
        If blnMergeEmailsToOnePdf Then
            If strOnePdfName <> "" Then
                strOnePdfFilePath = mFileHandling.fncClearEndSlash(strPdfDestinationFolder) & "\" & strOnePdfName & ".pdf"
                strPdfDestinationFolder = mFileHandling.fncClearEndSlash(mFileHandling.fncGetTempPath()) & "\" & mFileHandling.GenerateGUID()
                If Not My.Computer.FileSystem.DirectoryExists(strPdfDestinationFolder) Then
                    My.Computer.FileSystem.CreateDirectory(strPdfDestinationFolder)
                End If
            End If
        End If

        intTotalFiles = colItems.Count
        If intTotalFiles > 0 Then

            Dim strDocFilesOption1 As String = ""
            Dim strDocFilesOption2 As String = ""
            Dim strDocFilesOption3 As String = ""
            Dim strDocFilesOption4 As String = ""
            Dim strDocFilesOption5 As String = ""
            Dim strDocFilesOptionSepBy1 As String = ""
            Dim strDocFilesOptionSepBy11 As String = ""
            Dim strDocFilesOptionSepBy12 As String = ""
            Dim strDocFilesOptionSepBy13 As String = ""
            Dim strEmailDefaultName As String = ""
            Dim strEmailMsgClass As String = ""
            Dim strStoreID As String = ""

            ' The session is switched only when one is cached for the current PST; otherwise
            ' whatever session objRdoSession already holds is used.
            If objRdoSessionCollection.Contains(strCurrentPstPath) Then
                mRedemption.objRdoSession = objRdoSessionCollection.Item(strCurrentPstPath)
            End If

            For Each itm As String In colItems.Keys
                If BackgroundWorker1.CancellationPending = True Then
                    e.Cancel = True
                    Exit For
                Else
                    intProcessedFiles = intProcessedFiles + 1
                    strStoreID = colItems.Item(itm)
                    ' The key is passed as the entry ID and the value as the store ID.
                    objOutlookItem = mRedemption.objRdoSession.GetMessageFromID(itm, strStoreID)

                    If objOutlookItem IsNot Nothing Then
                        ' Re-arms the handler for each item, because the previous item's cleanup
                        ' switched to Resume Next.
                        On Error GoTo L1
                        strEmailMsgClass = UCase(objOutlookItem.MessageClass)
                        ' Naming options are chosen by message class, with the same InStr matching
                        ' and "Subject" fallback as in ConvertRdoFolderToPdf.
                        If InStr(strEmailMsgClass, "IPM.NOTE") > 0 Or InStr(strEmailMsgClass, "IPM.POST") > 0 Then
                            strDocFilesOption1 = objGlobalSettings.strDefaultNameMail1
                            strDocFilesOption2 = objGlobalSettings.strDefaultNameMail2
                            strDocFilesOption3 = objGlobalSettings.strDefaultNameMail3
                            strDocFilesOption4 = objGlobalSettings.strDefaultNameMail4
                            strDocFilesOption5 = objGlobalSettings.strDefaultNameMail5
                            strDocFilesOptionSepBy1 = objGlobalSettings.strDefaultNameSeparatorMail
                            strDocFilesOptionSepBy11 = objGlobalSettings.strDefaultNameSeparatorMail2
                            strDocFilesOptionSepBy12 = objGlobalSettings.strDefaultNameSeparatorMail3
                            strDocFilesOptionSepBy13 = objGlobalSettings.strDefaultNameSeparatorMail4
                        ElseIf InStr(strEmailMsgClass, "IPM.APPOINTMENT") > 0 Or InStr(strEmailMsgClass, "IPM.SCHEDULE") > 0 Or InStr(strEmailMsgClass, "IPM.MEETING") > 0 Then
                            strDocFilesOption1 = objGlobalSettings.strDefaultNameAppointment1
                            strDocFilesOption2 = objGlobalSettings.strDefaultNameAppointment2
                            strDocFilesOption3 = objGlobalSettings.strDefaultNameAppointment3
                            strDocFilesOption4 = objGlobalSettings.strDefaultNameAppointment4
                            strDocFilesOption5 = objGlobalSettings.strDefaultNameAppointment5
                            strDocFilesOptionSepBy1 = objGlobalSettings.strDefaultNameSeparatorAppointment
                            strDocFilesOptionSepBy11 = objGlobalSettings.strDefaultNameSeparatorAppointment2
                            strDocFilesOptionSepBy12 = objGlobalSettings.strDefaultNameSeparatorAppointment3
                            strDocFilesOptionSepBy13 = objGlobalSettings.strDefaultNameSeparatorAppointment4
                        ElseIf InStr(strEmailMsgClass, "IPM.TASK") > 0 Then
                            strDocFilesOption1 = objGlobalSettings.strDefaultNameTask1
                            strDocFilesOption2 = objGlobalSettings.strDefaultNameTask2
                            strDocFilesOption3 = objGlobalSettings.strDefaultNameTask3
                            strDocFilesOption4 = objGlobalSettings.strDefaultNameTask4
                            strDocFilesOption5 = objGlobalSettings.strDefaultNameTask5
                            strDocFilesOptionSepBy1 = objGlobalSettings.strDefaultNameSeparatorTask
                            strDocFilesOptionSepBy11 = objGlobalSettings.strDefaultNameSeparatorTask2
                            strDocFilesOptionSepBy12 = objGlobalSettings.strDefaultNameSeparatorTask3
                            strDocFilesOptionSepBy13 = objGlobalSettings.strDefaultNameSeparatorTask4
                        Else
                            strDocFilesOption1 = "Subject"
                        End If

                        If strDocFilesOption1 = "" Then strDocFilesOption1 = "Subject"

                        ' Per-item values are reset so nothing carries over from the previous
                        ' message.
                        blnAttachments = False
                        intAttachments = 0
                        strLinkedPdfFiles = ""
                        strPdfSourceFiles = ""
                        strEmailSubject = ""
                        strAttachmentsPdfFile = ""
                        strPdfDestinationFolderPath = ""
                        strDestinationSubFolder = ""
                        strEmailSubjectFromAddin = ""

                        strEmailSubject = objOutlookItem.Subject
                        strEmailSubjectFromAddin = strEmailSubject
                        ' Example: "Emails : 3 of 10", with "Converting to PDF ..." and the
                        ' subject sent as separate fields.
                        strStatusBar = "Emails : " & intProcessedFiles & " of " & intTotalFiles
                        BackgroundWorker1.ReportProgress(intProcessedFiles, New mFileHandling.ControlWithText(strStatusBar, intTotalFiles, mFileHandling.ControlWithText.eStatusBar.StatusText, "Converting to PDF ...", strEmailSubject))


                        strDocFolderPath = mWordAutomation.ReplaceinlineImageCIDToFilePath(objOutlookItem, "")

                        strAttachmentNamePrefix = mDeriveNameFromOutlookItem.GetDefaultNameForAttachment(objOutlookItem)

                        ' Attachments are saved to a GUID temp folder only when the body document
                        ' exists and the mode is not _Default.
                        If My.Computer.FileSystem.FileExists(strDocFolderPath) Then
                            If intAttachmentType <> enPDFExportMode._Default Then
                                blnAttachments = True
                                blnIncludeAttachments = True
                                blnIncludeInline = False
                                strAttachmentsPdfFile = mWordAutomation.subSaveAttachmentsToFolder(objOutlookItem, mFileHandling.fncClearEndSlash(mFileHandling.fncGetTempPath()), mFileHandling.GenerateGUID(), blnIncludeAttachments, blnIncludeInline, False, False, strDocFolderPath, False)
                            Else
                                blnAttachments = False
                            End If
                        End If

                        strEmailDefaultName = mDeriveNameFromOutlookItem.GetBatchDefaultNameForDocument(objOutlookItem, strDocFilesOption1, strDocFilesOption2, strDocFilesOption3, strDocFilesOption4, strDocFilesOption5, strDocFilesOptionSepBy1, strDocFilesOptionSepBy11, strDocFilesOptionSepBy12, strDocFilesOptionSepBy13)

                        If strEmailDefaultName <> "" Then

                            strPdfDestinationFolderPath = mFileHandling.fncClearEndSlash(strPdfDestinationFolder) & "\" & mFileHandling.GetValidWindowsFileName(strEmailDefaultName)

                            ' As in ConvertRdoFolderToPdf, an over-long path loses four name
                            ' characters once. This routine adds no random suffix for an existing
                            ' name.
                            If Len(strPdfDestinationFolderPath) > 255 Then
                                strEmailDefaultName = Left(strEmailDefaultName, Len(strEmailDefaultName) - 4)
                                strPdfDestinationFolderPath = mFileHandling.fncClearEndSlash(strPdfDestinationFolder) & "\" & mFileHandling.GetValidWindowsFileName(strEmailDefaultName)
                            End If
                        End If

                        ' strAttachments collects each item's attachment folder for the final
                        ' embed and delete.
                        If strAttachmentsPdfFile <> "" Then
                            If strAttachments = "" Then
                                strAttachments = strAttachmentsPdfFile
                            Else
                                strAttachments = strAttachments & vbCrLf & strAttachmentsPdfFile
                            End If
                        End If

                        On Error GoTo L1

                        If My.Computer.FileSystem.FileExists(strDocFolderPath) Then
                            If strPdfDestinationFolderPath <> "" Then
                                ' Here the flag also needs the item to have attachments. It is
                                ' never reset in the loop, so once set, later items also convert
                                ' with it.
                                If intAttachmentType = enPDFExportMode.SeparateFilesSavedPDFMerged Then
                                    If blnMergeEmailsToOnePdf = False Then
                                        If blnAttachments Then
                                            blnAttachFile = True
                                        End If
                                    End If
                                End If

                                ' Converts the body document and keeps the path of the file
                                ' actually produced.
                                strPdfDestinationFolderPath = Trim(mWordAutomation.fncConvertRTF2WordDocuments(strDocFolderPath, strPdfDestinationFolderPath, blnAttachFile, False, 0, 0))

                                If Not (intAttachmentType = enPDFExportMode.SaveAllToFolder) And Not (intAttachmentType = enPDFExportMode.SeparateFileSavedIntoPDFFolder) Then
                                    If blnAttachments Then
                                        If strAttachmentsPdfFile <> "" Then
                                            If blnMergeEmailsToOnePdf = False Then
                                                ' Without merging, AttachmentsToPDF gets the
                                                ' sub-folder variable and False; with merging it
                                                ' gets True and no sub-folder.
                                                strPdfSourceFiles = mExportToWordApp.AttachmentsToPDF(strPdfDestinationFolderPath, strAttachmentsPdfFile, BackgroundWorker1, e, intProcessedFiles, "", strLinkedPdfFiles, False, intAttachments, strDestinationSubFolder)
                                            Else
                                                strPdfSourceFiles = mExportToWordApp.AttachmentsToPDF(strPdfDestinationFolderPath, strAttachmentsPdfFile, BackgroundWorker1, e, intProcessedFiles, "", strLinkedPdfFiles, True, intAttachments, "")
                                            End If
                                        End If
                                        If strPdfSourceFiles = ".PASSWORD" Then
                                            strPdfSourceFiles = ""
                                        End If
                                        If blnAttachFile Then
                                            If strPdfDestinationFolderPath <> "" Then
                                                If strAttachmentsPdfFile <> "" Then
                                                    mPdfMerger.EmbedUnsupportedAttachmentsToPdf(strAttachmentsPdfFile, strPdfDestinationFolderPath)
                                                End If
                                                mPdfMerger.AddPageNumberAndFooterCaption(strPdfDestinationFolderPath)
                                                strPdfDestinationFolderPath = mPdfMerger.ProcessWatermarkPasswordAction(strPdfDestinationFolderPath, True)
                                            End If
                                        Else
                                            ' Parenthesised explicitly: SeparateFilesSaved without
                                            ' merging, or the structured mode regardless of
                                            ' merging.
                                            If (intAttachmentType = enPDFExportMode.SeparateFilesSaved And blnMergeEmailsToOnePdf = False) Or (intAttachmentType = enPDFExportMode.SoleFilesSavedStructuredEmbeddedInPDF) Then
                                                If (intAttachmentType <> enPDFExportMode.SoleFilesSavedStructuredEmbeddedInPDF) Or My.Computer.FileSystem.FileExists(strPdfSourceFiles) = False Then
                                                    If strAttachmentsPdfFile <> "" Then
                                                        mPdfMerger.EmbedUnsupportedAttachmentsToPdf(strAttachmentsPdfFile, strPdfDestinationFolderPath)
                                                    End If
                                                End If
                                                mPdfMerger.AddPageNumberAndFooterCaption(strPdfDestinationFolderPath)
                                                strPdfDestinationFolderPath = mPdfMerger.ProcessWatermarkPasswordAction(strPdfDestinationFolderPath, False)
                                            End If

                                            If intAttachmentType = enPDFExportMode.SoleFilesSavedStructuredEmbeddedInPDF Then
                                                If strPdfSourceFiles <> "" Then
                                                    If My.Computer.FileSystem.FileExists(strPdfSourceFiles) Then
                                                        If strAttachmentsPdfFile <> "" Then
                                                            mPdfMerger.EmbedUnsupportedAttachmentsToPdf(strAttachmentsPdfFile, strPdfSourceFiles)
                                                        End If
                                                        mPdfMerger.AddPageNumberAndFooterCaption(strPdfSourceFiles)
                                                        strPdfSourceFiles = mPdfMerger.ProcessWatermarkPasswordAction(strPdfSourceFiles, False)
                                                    End If
                                                End If

                                            End If

                                        End If

                                        ' Per-item attachment counts are recorded only when not
                                        ' merging.
                                        If blnMergeEmailsToOnePdf = False Then
                                            If strAttachmentsCount = "" Then
                                                strAttachmentsCount = "Attachments =" & intAttachments
                                            Else
                                                strAttachmentsCount = strAttachmentsCount & vbCrLf & "Attachments =" & intAttachments
                                            End If
                                        End If
                                    Else
                                        If blnMergeEmailsToOnePdf = False Then
                                            mPdfMerger.AddPageNumberAndFooterCaption(strPdfDestinationFolderPath)
                                            strPdfDestinationFolderPath = mPdfMerger.ProcessWatermarkPasswordAction(strPdfDestinationFolderPath, False)
                                        End If
                                    End If

                                    ' The same empty-sub-folder and move rules as in
                                    ' ConvertRdoFolderToPdf, applied when neither attach-file mode
                                    ' nor merging is active.
                                    If blnAttachFile = False Then
                                        If blnMergeEmailsToOnePdf = False Then
                                            If objGlobalSettings.intOutputToSubFolder <> 0 And objGlobalSettings.intOutputEmailPDFToSubFolder <> 0 Then
                                                If strDestinationSubFolder <> "" Then
                                                    If My.Computer.FileSystem.DirectoryExists(strDestinationSubFolder) Then
                                                        Dim blnEmptySubFolder As Boolean = False
                                                        Dim objCountFiles As System.IO.DirectoryInfo = Nothing
                                                        objCountFiles = My.Computer.FileSystem.GetDirectoryInfo(strDestinationSubFolder)
                                                        If objCountFiles IsNot Nothing Then
                                                            If objCountFiles.GetFiles().Count() = 0 Then
                                                                blnEmptySubFolder = True
                                                            End If

                                                        End If
                                                        objCountFiles = Nothing
                                                        If blnEmptySubFolder Then
                                                            On Error Resume Next
                                                            My.Computer.FileSystem.DeleteDirectory(strDestinationSubFolder,
                                                                                            Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                                                            Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)


                                                            Err.Clear()
                                                        Else
                                                            Dim strDestinationFile As String = ""
                                                            strDestinationFile = mFileHandling.fncClearEndSlash(strDestinationSubFolder) & "\" & mFileHandling.fncGetFileName(strPdfDestinationFolderPath)
                                                            If My.Computer.FileSystem.FileExists(strDestinationFile) Then
                                                                Dim strDestinationFileName As String = ""
                                                                Dim strDestinationFolder As String = ""
                                                                strDestinationFolder = mFileHandling.fncGetFolderPath(strDestinationFile)
                                                                strDestinationFileName = mFileHandling.GetFileNameWithoutExtension(strDestinationFile)

                                                                strDestinationFile = mFileHandling.fncClearEndSlash(strDestinationFolder) & "\" & strDestinationFileName & "_" & mFunctions.GetRandom(100, 999) & ".pdf"
                                                            End If

                                                            strDestinationFile = mFileHandling.GetTruncatedFullFilePath(strDestinationFile)
                                                            My.Computer.FileSystem.MoveFile(strPdfDestinationFolderPath, strDestinationFile, True)
                                                            strPdfDestinationFolderPath = strDestinationFile
                                                        End If

                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If


                                Else
                                    ' SaveAllToFolder: without merging, attachments are embedded
                                    ' into the item's PDF, which is then stamped. Label lines and
                                    ' paths are collected for the merge embed either way.
                                    If intAttachmentType = enPDFExportMode.SaveAllToFolder Then
                                        If strPdfDestinationFolderPath IsNot Nothing Then
                                            If strPdfDestinationFolderPath <> "" Then
                                                Dim strAttachmentsfromfolder() As String
                                                Dim intAttachmentsCount As Integer = 0

                                                strAttachmentsfromfolder = GetAttachmentsInfo(strAttachmentsPdfFile, intAttachmentsCount)


                                                If blnMergeEmailsToOnePdf = False Then
                                                    If intAttachmentsCount > 0 Then
                                                        ' intTotalFiles here is the number of selected
                                                        ' items, not the number of this item's attachments.
                                                        mPdfMerger.EmbedAttachmentToExistingPdfFile(strPdfDestinationFolderPath, strAttachmentsfromfolder, "", intTotalFiles, "")
                                                    End If
                                                    mPdfMerger.AddPageNumberAndFooterCaption(strPdfDestinationFolderPath)
                                                    strPdfDestinationFolderPath = mPdfMerger.ProcessWatermarkPasswordAction(strPdfDestinationFolderPath, False)
                                                End If
                                                If intAttachmentsCount > 0 Then
                                                    For Each objItem As String In strAttachmentsfromfolder
                                                        If strAttachmentsCount = "" Then
                                                            strAttachmentsCount = "Email : " & strEmailSubject
                                                        Else
                                                            strAttachmentsCount = strAttachmentsCount & vbCrLf & "Email : " & strEmailSubject
                                                        End If
                                                    Next

                                                End If
                                                If strAttachmentsToEmbed = "" Then
                                                    strAttachmentsToEmbed = Join(strAttachmentsfromfolder, vbCrLf)
                                                Else
                                                    strAttachmentsToEmbed = strAttachmentsToEmbed & vbCrLf & Join(strAttachmentsfromfolder, vbCrLf)
                                                End If
                                            End If
                                        End If
                                    ElseIf intAttachmentType = enPDFExportMode.SeparateFileSavedIntoPDFFolder Then
                                        If strPdfDestinationFolderPath IsNot Nothing Then
                                            If strPdfDestinationFolderPath <> "" Then
                                                Dim strAttachmentsfromfolder() As String
                                                Dim strOutputFolderPath As String = ""
                                                Dim intAttachmentsCount As Integer

                                                ' Under merging, attachments are copied into
                                                ' "<merged name>_Attachments" beside the merged PDF;
                                                ' otherwise the sub-folder rules of
                                                ' ProcessEmailToPdf apply.
                                                If blnMergeEmailsToOnePdf Then
                                                    strOutputFolderPath = mFileHandling.fncGetFolderPath(strOnePdfFilePath)
                                                    Dim strOutputSubFolderOutputName As String = ""
                                                    Dim strTempOutputFolderPath As String = ""
                                                    strOutputSubFolderOutputName = mFileHandling.GetFileNameWithoutExtension(strOnePdfName)
                                                    strTempOutputFolderPath = mFileHandling.fncClearEndSlash(strOutputFolderPath) & "\" & strOutputSubFolderOutputName
                                                    strTempOutputFolderPath = mFileHandling.GetTruncatedFullFolderPath(strTempOutputFolderPath, Len("_Attachments"))
                                                    strOutputFolderPath = mFileHandling.fncClearEndSlash(strTempOutputFolderPath) & "_Attachments"
                                                Else
                                                    strOutputFolderPath = mFileHandling.fncGetFolderPath(strPdfDestinationFolderPath)
                                                    If objGlobalSettings.intOutputToSubFolder <> 0 Then
                                                        Dim strTempOutputFolderPath As String = ""
                                                        Dim strOutputSubFolderName As String = ""
                                                        strOutputSubFolderName = mFileHandling.GetFileNameWithoutExtension(mFileHandling.GetFolderNameFromPath(strPdfDestinationFolderPath))
                                                        strTempOutputFolderPath = mFileHandling.fncClearEndSlash(strOutputFolderPath) & "\" & strOutputSubFolderName
                                                        If objGlobalSettings.intOutputEmailPDFToSubFolder <> 0 Then
                                                            strTempOutputFolderPath = mFileHandling.GetTruncatedFullFolderPath(strTempOutputFolderPath, Len("_PDFs"))
                                                            strOutputFolderPath = mFileHandling.fncClearEndSlash(strTempOutputFolderPath) & "_PDFs"
                                                        Else
                                                            strTempOutputFolderPath = mFileHandling.GetTruncatedFullFolderPath(strTempOutputFolderPath, Len("_Attachments"))
                                                            strOutputFolderPath = mFileHandling.fncClearEndSlash(strTempOutputFolderPath) & "_Attachments"
                                                        End If

                                                        strDestinationSubFolder = strOutputFolderPath
                                                    End If
                                                End If
                                                intAttachmentsCount = 0
                                                strAttachmentsfromfolder = GetAttachmentsInfo(strAttachmentsPdfFile, intAttachmentsCount)
                                                If intAttachmentsCount > 0 Then
                                                    If Not (My.Computer.FileSystem.DirectoryExists(strOutputFolderPath)) Then
                                                        My.Computer.FileSystem.CreateDirectory(strOutputFolderPath)
                                                    End If
                                                    mPdfMerger.CopyAttachmentsToDestinationFolder(strOutputFolderPath, strAttachmentsfromfolder, strAttachmentNamePrefix)
                                                End If
                                                If blnMergeEmailsToOnePdf = False Then
                                                    mPdfMerger.AddPageNumberAndFooterCaption(strPdfDestinationFolderPath)
                                                    strPdfDestinationFolderPath = mPdfMerger.ProcessWatermarkPasswordAction(strPdfDestinationFolderPath, False)
                                                    If objGlobalSettings.intOutputToSubFolder <> 0 And objGlobalSettings.intOutputEmailPDFToSubFolder <> 0 Then
                                                        If strDestinationSubFolder <> "" Then
                                                            If My.Computer.FileSystem.DirectoryExists(strDestinationSubFolder) Then
                                                                Dim blnEmptySubFolder As Boolean = False
                                                                Dim objCountFiles As System.IO.DirectoryInfo = Nothing
                                                                objCountFiles = My.Computer.FileSystem.GetDirectoryInfo(strDestinationSubFolder)
                                                                If objCountFiles IsNot Nothing Then
                                                                    If objCountFiles.GetFiles().Count() = 0 Then
                                                                        blnEmptySubFolder = True
                                                                    End If

                                                                End If
                                                                objCountFiles = Nothing
                                                                If blnEmptySubFolder Then
                                                                    On Error Resume Next
                                                                    My.Computer.FileSystem.DeleteDirectory(strDestinationSubFolder,
                                                                                                    Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                                                                    Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)


                                                                    Err.Clear()
                                                                Else
                                                                    Dim strDestinationFile As String = ""
                                                                    strDestinationFile = mFileHandling.fncClearEndSlash(strDestinationSubFolder) & "\" & mFileHandling.fncGetFileName(strPdfDestinationFolderPath)
                                                                    If My.Computer.FileSystem.FileExists(strDestinationFile) Then
                                                                        Dim strDestinationFileName As String = ""
                                                                        Dim strDestinationFolder As String = ""
                                                                        strDestinationFolder = mFileHandling.fncGetFolderPath(strDestinationFile)
                                                                        strDestinationFileName = mFileHandling.GetFileNameWithoutExtension(strDestinationFile)

                                                                        strDestinationFile = mFileHandling.fncClearEndSlash(strDestinationFolder) & "\" & strDestinationFileName & "_" & mFunctions.GetRandom(100, 999) & ".pdf"
                                                                    End If

                                                                    strDestinationFile = mFileHandling.GetTruncatedFullFilePath(strDestinationFile)
                                                                    ' The move happens only when truncation returned a
                                                                    ' usable path; otherwise the PDF stays in place.
                                                                    If strDestinationFile IsNot Nothing Then
                                                                        If strDestinationFile <> "" Then
                                                                            My.Computer.FileSystem.MoveFile(strPdfDestinationFolderPath, strDestinationFile, True)
                                                                            strPdfDestinationFolderPath = strDestinationFile
                                                                        End If
                                                                    End If
                                                                End If

                                                            End If
                                                        End If
                                                    End If
                                                End If

                                            End If
                                        End If

                                    Else
                                        If strAttachmentsPdfFile <> "" Then
                                            mPdfMerger.EmbedUnsupportedAttachmentsToPdf(strAttachmentsPdfFile, strPdfDestinationFolderPath)
                                        End If
                                    End If

                                End If
                                If strPdfFiles = "" Then
                                    strPdfFiles = strEmailSubject
                                Else
                                    strPdfFiles = strPdfFiles & vbCrLf & strEmailSubject
                                End If

                                ' PDF and source lists are built only when merging, in the same
                                ' item order so the merger can pair them.
                                If blnMergeEmailsToOnePdf Then
                                    If strCombinedPdfFiles = "" Then
                                        strCombinedPdfFiles = strPdfDestinationFolderPath & vbCrLf & strPdfSourceFiles
                                    Else
                                        strCombinedPdfFiles = strCombinedPdfFiles & vbCrLf & strPdfDestinationFolderPath & vbCrLf & strPdfSourceFiles
                                    End If


                                    If strSourceFiles = "" Then
                                        strSourceFiles = strEmailSubject & vbCrLf & strLinkedPdfFiles
                                    Else
                                        strSourceFiles = strSourceFiles & vbCrLf & strEmailSubject & vbCrLf & strLinkedPdfFiles
                                    End If
                                End If
                            End If

                            ' The body document is deleted after each item whether or not merging
                            ' is on.
                            mWordAutomation.subDeleteTempFilesFolder(strDocFolderPath)

                            ' Without a merge path, the attachment folder is deleted right away;
                            ' under merging the final loop deletes it after embedding.
                            If strOnePdfFilePath = "" Then
                                On Error Resume Next
                                If My.Computer.FileSystem.DirectoryExists(strAttachmentsPdfFile) Then
                                    My.Computer.FileSystem.DeleteDirectory(strAttachmentsPdfFile,
                                                                        Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                                                        Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                                End If
                                Err.Clear()
                            End If

                        End If
                    End If

                    ' Released whether or not the item was converted.
                    mRedemption.ReleaseCOM(objOutlookItem, True)
                    objOutlookItem = Nothing
                End If
            Next

            If blnMergeEmailsToOnePdf Then
                If strOnePdfFilePath <> "" Then
                    Dim strOutputFile As String = ""
                    Dim objCombinedFiles As String = ""
                    Dim intSkip As Integer = objGlobalSettings.intEmailAtEnd

                    ' The same eight-field merge request as the other routines, for example
                    ' "P|S|O|0|0|||" when intEmailAtEnd is 0.
                    objCombinedFiles = mWordAutomation.EncodeFriendlyCommandParameter(strCombinedPdfFiles) & "|" & mWordAutomation.EncodeFriendlyCommandParameter(strSourceFiles) & "|" & mWordAutomation.EncodeFriendlyCommandParameter(strOnePdfFilePath) & "|" & intSkip & "|" & "0" & "|" & "|" & "|" & ""
                    strOutputFile = mPdfMerger.PerformPDFMerger(objCombinedFiles)
                    If strOutputFile <> "" Then
                        If intAttachmentType = enPDFExportMode.SaveAllToFolder Then

                            Dim objArray() As String = Split(strAttachmentsToEmbed, vbCrLf)
                            mPdfMerger.EmbedAttachmentToExistingPdfFile(strOutputFile, objArray, "", intTotalFiles, strAttachmentsCount)

                        Else
                            ' Every recorded attachment folder has its unsupported files embedded
                            ' into the merged PDF and is then deleted, with errors suppressed per
                            ' folder.
                            Dim objArray As Object = Split(strAttachments, vbCrLf)
                            For Each itm As Object In objArray
                                On Error Resume Next
                                If My.Computer.FileSystem.DirectoryExists(itm) Then
                                    mPdfMerger.EmbedUnsupportedAttachmentsToPdf(itm, strOutputFile)
                                    My.Computer.FileSystem.DeleteDirectory(itm, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                                End If
                                Err.Clear()
                            Next
                        End If
                    End If

                    ' Stamping runs on the merged file only after embedding has finished.
                    If strOutputFile <> "" Then
                        mPdfMerger.AddPageNumberAndFooterCaption(strOutputFile)
                        strOutputFile = mPdfMerger.ProcessWatermarkPasswordAction(strOutputFile, False)
                    End If

                End If
            Else


            End If
        End If

        ' Removes the temp folder that held the per-email PDFs; the merged file lies outside it.
        If blnMergeEmailsToOnePdf Then
            On Error Resume Next
            My.Computer.FileSystem.DeleteDirectory(strPdfDestinationFolder,
                                            Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                                            Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
            Err.Clear()
        End If
        Exit Sub
L1:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.ProcesEmailsToPdfs")


    End Sub

    ''' <summary>
    ''' Loads the watermark, security and Bates templates named in settings from the templates
    ''' folder, as &lt;name&gt;.wprofile, &lt;name&gt;.sprofile and &lt;name&gt;.bprofile, into
    ''' mGlobal. A blank setting sets the matching global to Nothing. It then records in
    ''' blnPasswordOrWatermarkAction whether stamping has work to do. Once the trial is over,
    ''' nothing here runs and the globals keep their previous values.
    ''' </summary>
    Public Sub InitializeWatermarkSecurity()
        On Error GoTo L0

        If mLicense.IsTrialOver() = False Then
            Dim strProfilePath As String = ""

            If Trim(objGlobalSettings.DefaultTemplateWatermark1) <> "" Then
                strProfilePath = mFileHandling.fncClearEndSlash(mSecurityWatermark.GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateWatermark1 & ".wprofile"
                mGlobal.PDFWatermark = mTemplatesWatermark.LoadTemplateWatermark(strProfilePath)
            Else
                mGlobal.PDFWatermark = Nothing
            End If


            If Trim(objGlobalSettings.DefaultTemplateSecurity1) <> "" Then
                strProfilePath = mFileHandling.fncClearEndSlash(mSecurityWatermark.GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateSecurity1 & ".sprofile"
                mGlobal.PDFSecurity = mTemplatesSecurity.LoadTemplateSecurity(strProfilePath)
            Else
                mGlobal.PDFSecurity = Nothing
            End If

            If Trim(objGlobalSettings.DefaultTemplateBates) <> "" Then
                strProfilePath = mFileHandling.fncClearEndSlash(mSecurityWatermark.GetTemplatesFolder()) & "\" & objGlobalSettings.DefaultTemplateBates & ".bprofile"
                mGlobal.PDFBates = mTemplatesBates.LoadTemplateBates(strProfilePath)
            Else
                mGlobal.PDFBates = Nothing
            End If

            ' Only the watermark and password checks feed this flag; a Bates template alone leaves
            ' it False.
            blnPasswordOrWatermarkAction = IsPasswordProtectOrWatermarkRequired()
        End If
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.InitializeWatermarkSecurity")

    End Sub

    ''' <summary>
    ''' Checks the watermark first and consults the password only when no watermark applies.
    ''' </summary>
    Private Function IsPasswordProtectOrWatermarkRequired() As Boolean
        On Error GoTo L0

        Dim blnAction As Boolean = IsWatermarkApplied()
        If blnAction = False Then blnAction = IsPasswordApplied()
        Return blnAction
        Exit Function
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.IsPasswordProtectOrWatermarkRequired")
    End Function

    ''' <summary>
    ''' True for an image watermark with a non-empty path, or for a text watermark whose lines,
    ''' joined with vbCrLf and trimmed, are non-empty. For example, {"  DRAFT "} gives "DRAFT" and
    ''' True, while {"   "} gives "" and False. Any other case returns False, the function's
    ''' default.
    ''' </summary>
    Public Function IsWatermarkApplied() As Boolean

        On Error GoTo L1

        If mGlobal.PDFWatermark.WatermarkType = mSecurityWatermark.enWatermarkType.Image Then
            If mGlobal.PDFWatermark.WatermarkImagePath <> "" Then
                IsWatermarkApplied = True
                Exit Function
            End If
        End If

        If mGlobal.PDFWatermark.WatermarkType = mSecurityWatermark.enWatermarkType.Text Then
            If mGlobal.PDFWatermark.watermarkText IsNot Nothing Then
                Dim strWatermarkText As String = Trim(String.Join(vbCrLf, mGlobal.PDFWatermark.watermarkText))
                If strWatermarkText <> "" Then
                    IsWatermarkApplied = True
                    Exit Function
                End If
            End If
        End If
        Exit Function
L1:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.IsWatermarkApplied")
    End Function

    ''' <summary>
    ''' True when an open password is enabled and set, or when a permissions password is enabled and
    ''' set; otherwise False.
    ''' </summary>
    Public Function IsPasswordApplied() As Boolean
        On Error GoTo L1

        If mGlobal.PDFSecurity.blnOpenPassword Then
            If mGlobal.PDFSecurity.strOpenPassword <> "" Then
                IsPasswordApplied = True
                Exit Function
            End If
        End If

        If mGlobal.PDFSecurity.blnPermissionsPassword Then
            If mGlobal.PDFSecurity.strPermissionsPassword <> "" Then
                IsPasswordApplied = True
                Exit Function
            End If
        End If
        Exit Function
L1:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.IsPasswordApplied")
        Return False
    End Function

    ''' <summary>
    ''' Tags are pipe-separated. For "p|n|f|s" this returns "s", the fourth field; a tag without a
    ''' pipe returns Nothing.
    ''' </summary>
    Public Function GetPstFolderStoreIDFromTag(strTag As String) As String
        On Error GoTo L0
        Dim strArray() As String = Split(strTag, "|")
        If strArray.Count > 1 Then
            Return strArray(3)
        Else
            Return Nothing
        End If
        Exit Function
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFolderStoreIDFromTag")

    End Function


    ''' <summary>
    ''' For "p|n|f|s" this returns "f", the third field; a tag without a pipe returns Nothing.
    ''' </summary>
    Public Function GetPstFolderPathFromTag(strTag As String) As String
        On Error GoTo L0
        Dim strArray() As String = Split(strTag, "|")
        If strArray.Count > 1 Then
            Return strArray(2)
        Else
            Return Nothing
        End If
        Exit Function
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetFolderPathFromTag")

    End Function

    ''' <summary>
    ''' For "p|n|f|s" this returns "n", the second field; a tag without a pipe returns Nothing.
    ''' </summary>
    Public Function GetPstFolderNameFromTag(strTag As String) As String
        On Error GoTo L0
        Dim strArray() As String = Split(strTag, "|")
        If strArray.Count > 1 Then
            Return strArray(1)
        Else
            Return Nothing
        End If
        Exit Function
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFolderNameFromTag")

    End Function

    ''' <summary>
    ''' For "p|n|f|s" this returns "p", the first field; a tag without a pipe returns Nothing.
    ''' </summary>
    Public Function GetPstFilePathFromTag(strTag As String) As String
        On Error GoTo L0
        Dim strArray() As String = Split(strTag, "|")
        If strArray.Count > 1 Then
            Return strArray(0)
        Else
            Return Nothing
        End If
        Exit Function
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileToPDFMain.GetPstFilePathFromTag")

    End Function

    ''' <summary>
    ''' Opens the settings dialog modally on the tab whose index is given and releases it once the
    ''' dialog closes.
    ''' </summary>
    Public Sub subShowSettings(intTab As Integer)
        On Error GoTo L0

        Dim De As New PeldeNor.PstToPdf.fSettings

        De.intTab = intTab
        De.ShowDialog()
        De = Nothing
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.subShowSettings")
    End Sub

    ''' <summary>
    ''' Opens PstToPdfConverter.pdf from the application folder through the shell. If the file is
    ''' missing, nothing happens and no message is shown.
    ''' </summary>
    Public Sub OpenHelpPDFFile()

        On Error GoTo L0

        Dim strPdfPath As String = mFileHandling.fncClearEndSlash(mFileHandling.GetAppFolderPath()) + "\PstToPdfConverter.pdf"
        If My.Computer.FileSystem.FileExists(strPdfPath) Then
            mFileHandling.ExecuteShell(strPdfPath)
        End If

        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.cmdHelpTopics.Click")

    End Sub
End Module
