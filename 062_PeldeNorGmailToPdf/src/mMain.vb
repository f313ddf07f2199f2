''' <summary>
''' Converts IMAP e-mail, basket entries and local files into PDFs, and holds the shared state those
''' runs read: account connectors, selected folders and items, and the chosen watermark, security
''' and Bates profiles. Main allows only one running copy, licenses the GemBox components, loads
''' settings and opens either the advanced form or the batch form; subEnd tears the shared state
''' down again. The Process and Convert routines run under a BackgroundWorker, report progress
''' through it and stop when a cancel is requested. Each e-mail goes through the same chain: render
''' it to PDF, save its attachments to a temporary folder, handle them according to the export mode,
''' post-process the results, and optionally merge everything into one PDF.
''' </summary>
Public Module mMain
    ''' <summary>
    ''' One basket entry. ProcesBasketToPdf treats it as an IMAP message when ImapAccount is
    ''' non-empty, fetching it by ImapFolder and UidOrFilePath from that account's connector. When
    ''' ImapAccount is empty, UidOrFilePath is taken as a local file path and is converted only if
    ''' the file exists.
    ''' </summary>
    Public Structure sBasketItem
        Public ImapAccount As String
        Public ImapFolder As String
        Public UidOrFilePath As String
    End Structure

    ''' <summary>
    ''' The outer key is an account name, matched against the keys of objImapConnectors. The inner
    ''' keys are IMAP folder paths, which ProcessMailboxToPdf converts in key order; only keys are
    ''' read here, never the inner values. The field is declared without New, so it must be assigned
    ''' before ProcessMailboxToPdf runs; subEnd clears it and sets it to Nothing.
    ''' </summary>
    Public colFoldersCollection As Dictionary(Of String, Dictionary(Of String, String))
    Public frmOutlookAlert As fProgress = Nothing
    ''' <summary>
    ''' Only one of the two forms is created per run. frmMain is used when Main gets the Advanced
    ''' argument and frmbatch otherwise, and each is set back to Nothing when its dialog closes with
    ''' Cancel.
    ''' </summary>
    Public frmMain As fMain = Nothing
    Public frmbatch As frmBatchConvert = Nothing
    ''' <summary>
    ''' Only the keys are used. ProcesEmailsToPdfs passes each key to
    ''' objSelectedImapConnector.GetImapMailMessage, so the keys must identify messages that
    ''' connector can fetch; the values are not read in this module.
    ''' </summary>
    Public colItems As New Dictionary(Of String, String)
    ''' <summary>
    ''' ProcesBasketToPdf walks the values in dictionary order and never reads the keys. An entry
    ''' whose account has no connector in objImapConnectors is skipped without a message.
    ''' </summary>
    Public colBasketItems As New Dictionary(Of String, sBasketItem)
    Public colMailboxes As New Dictionary(Of String, String)
    ''' <summary>
    ''' Maps an account name to its connector. ProcessMailboxToPdf and ProcesBasketToPdf skip any
    ''' account that has no entry here, and subEnd disconnects every entry before the dictionary is
    ''' emptied.
    ''' </summary>
    Public objImapConnectors As New Dictionary(Of String, cImapConnector)
    ''' <summary>
    ''' This is the connector ProcesEmailsToPdfs fetches colItems from. If it is Nothing, every
    ''' fetch fails inside that routine's Resume Next block, msgItem stays Nothing, and each item is
    ''' skipped without any output.
    ''' </summary>
    Public objSelectedImapConnector As cImapConnector
    ''' <summary>
    ''' Late-bound message for ProcessEmailToPdf. That routine reads Subject and Attachments from it
    ''' directly and hands the whole object to SaveToPdfFromMessage, so whatever is assigned here
    ''' must expose those members.
    ''' </summary>
    Public objSelectedEmail As Object = Nothing
    ''' <summary>
    ''' Profile names that InitializeWatermarkSecurity looks up in the settings dictionaries. A
    ''' blank or unknown name leaves a freshly created default profile in place.
    ''' </summary>
    Public selectedWatermark As String = ""
    Public selectedSecurity As String = ""
    Public selectedBates As String = ""
    Public selectedOverwritePageSetup As Integer = 0
    Public selectedPaperSize As Integer = 0
    Public selectedPaperOrientation As Integer = 0
    ''' <summary>
    ''' Name of the system-wide mutex Main uses to detect a second running copy. Two copies that use
    ''' different names here would not see each other.
    ''' </summary>
    Private Const UniqueMutexName As String = "PeldeNorGmailToPdf-f18ff4e7-2c9d-4574-9933-40c72262461d"
    ''' <summary>
    ''' Kept at module level so the mutex stays referenced for the whole of Main; Main releases and
    ''' disposes it once the form has closed.
    ''' </summary>
    Private m_Mutex As Threading.Mutex
    ''' <summary>
    ''' Filter criteria for messages. In this module GetTimePeriod writes only the two date fields,
    ''' derived from a period name; the other fields are not written here.
    ''' </summary>
    Public Structure structFilterData
        Public fKeyword As String
        Public fFrom As String
        Public fTo As String
        Public fIn As Integer
        Public fTimeValue As String
        Public dteStartDate As DateTime
        Public dteEndDate As DateTime
    End Structure
    ''' <summary>
    ''' Login data held in enImapLogin. This module declares the structure and the field but does
    ''' not read or write them.
    ''' </summary>
    Public Structure sIMAPLogin
        Public UserName As String
        Public Password As String
        Public AuthenticationType As Integer
    End Structure
    ''' <summary>
    ''' Shared filter state. GetTimePeriod overwrites its dates in place, so the most recent call
    ''' decides the range.
    ''' </summary>
    Public enFilterData As structFilterData = Nothing

    Public enImapLogin As sIMAPLogin = Nothing
    ''' <summary>
    ''' Releases shared state at shutdown. It closes the SQL connection, drops the forms and
    ''' settings, disconnects every IMAP connector, empties the collections and sets them to
    ''' Nothing, then calls the Excel, PowerPoint and Word shutdown helpers. Because the collections
    ''' end up as Nothing, no routine that reads them may run afterwards. An error in any step jumps
    ''' straight to the handler, and every step after it is skipped.
    ''' </summary>
    Public Sub subEnd()
        On Error GoTo E_Handle

        If adcConnectionSQL IsNot Nothing Then
            adcConnectionSQL.Close()
            adcConnectionSQL = Nothing
        End If

        frmMain = Nothing
        frmOutlookAlert = Nothing
        objGlobalSettings = Nothing
        objSelectedEmail = Nothing
        If objImapConnectors IsNot Nothing Then
            ' Each connector is disconnected while the dictionary still holds it. Setting the loop
            ' variable to Nothing does not touch the dictionary entry; the Clear call that follows
            ' is what drops the references.
            For Each objIpmo In objImapConnectors.Values
                objIpmo.Disconnect()
                objIpmo = Nothing
            Next
            objImapConnectors.Clear()
            objImapConnectors = Nothing
        End If

        If colBasketItems IsNot Nothing Then
            colBasketItems.Clear()
            colBasketItems = Nothing
        End If

        If colItems IsNot Nothing Then
            colItems.Clear()
            colItems = Nothing
        End If

        If colMailboxes IsNot Nothing Then
            colMailboxes.Clear()
            colMailboxes = Nothing
        End If

        ' objUISettings is released only inside this block. It therefore survives subEnd whenever
        ' colFoldersCollection was never assigned.
        If colFoldersCollection IsNot Nothing Then
            colFoldersCollection.Clear()
            colFoldersCollection = Nothing
            objUISettings = Nothing
        End If

        ' These three helpers are called on every shutdown, whether or not any conversion ever
        ' used them.
        ShutdownExcel()
        ShutdownPowerPoint()
        ShutdownWord()

        objSelectedImapConnector = Nothing

        Exit Sub
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.subEnd")
    End Sub
    ''' <summary>
    ''' Windows Forms needs the thread that shows the dialogs to be a single-threaded apartment.
    ''' </summary>
    <STAThread()>
    Sub Main()
        On Error GoTo E_Handle

        ' Both calls must come before the first window is created.
        ' SetCompatibleTextRenderingDefault throws once a window exists, and forms created before
        ' EnableVisualStyles do not get visual styles.
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        Dim bCreatedNew As Boolean
        ' Creating the named mutex and asking to own it happen in one call. bCreatedNew comes back
        ' False when another process already holds that name, and that is how a second copy is
        ' detected. Ownership belongs to this thread, which is why the release at the end of Main
        ' also runs here.
        m_Mutex = New Threading.Mutex(True, UniqueMutexName, bCreatedNew)
        If Not bCreatedNew Then
            MsgBox("Another instance of this application is already running.", MsgBoxStyle.Information, "PeldeNor Gmail to PDF Converter")
            Exit Sub
        End If

        ' Every GemBox component the converters use gets its key here, before any document,
        ' e-mail, spreadsheet, presentation or PDF object is created.
        GemBox.Pdf.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
        GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
        GemBox.Document.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
        GemBox.Spreadsheet.SpreadsheetInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")
        GemBox.Presentation.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")

        ' Settings load first. The license test on the next lines reads strLicenseXML from them,
        ' and the conversion routines in this module read naming, output and merge options from
        ' objGlobalSettings.
        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()
        ' An empty stored license XML leads to subMarkItem(False) before subGetLicense runs.
        If objGlobalSettings.strLicenseXML = "" Then
            subMarkItem(False)
        End If

        objUISettings = New cUISettings
        objUISettings.ReadUICommon()

        subGetLicense()

        Dim app As String = ""

        ' Command() returns the command-line argument text without the program path. Only the
        ' exact text Advanced opens the full form; any other value, including no argument at all,
        ' opens the batch converter.
        app = Command()
        If app = "Advanced" Then
            frmMain = New fMain
            ' ShowDialog blocks until the form closes. Only a Cancel result runs subEnd; any other
            ' result goes straight on to releasing the mutex, so the shared state is then left as
            ' it is.
            If frmMain.ShowDialog = DialogResult.Cancel Then

                frmMain = Nothing
                subEnd()

            End If
        Else
            frmbatch = New frmBatchConvert
            If frmbatch.ShowDialog = DialogResult.Cancel Then
                frmbatch = Nothing
                subEnd()
            End If

        End If
        ' Errors while releasing the mutex are ignored and cleared, so the global handler is not
        ' raised during exit.
        On Error Resume Next
        If m_Mutex IsNot Nothing Then
            m_Mutex.ReleaseMutex()
            m_Mutex.Dispose()
        End If
        Err.Clear()
        Exit Sub
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.Main")
    End Sub

    ''' <summary>
    ''' Converts the single message in objSelectedEmail to the PDF path held in
    ''' strOutputEmailPdfFile, then handles its attachments according to intAttachmentType.
    ''' Attachments can be combined with the e-mail, converted to separate or combined PDFs,
    ''' embedded into the PDF, or copied out as files. Each output passes through
    ''' ProcessPasswordAction, and the path it returns replaces the old one. The worker and event
    ''' arguments are handed on to AttachmentsToPDF, and the temporary attachment folder is deleted
    ''' at the end with errors ignored.
    ''' </summary>
    Public Sub ProcessEmailToPdf(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        Dim strOutputFromAttachments As String = ""
        Dim strOutputConsolidatedFile As String = ""
        Dim strSaveToPdfAttachmentToFolder As String = ""
        Dim intTotalAttachments As Integer = 0
        Dim strTempAttachmentsFolderPath As String = ""
        ' strAttachmentPrefix is module-wide and is passed to CopyAttachmentsToDestinationFolder
        ' below. It is cleared first so a prefix left over from an earlier run cannot reach this
        ' one.
        strAttachmentPrefix = ""
        On Error GoTo E_Handle

        If strOutputEmailPdfFile <> "" Then
            Dim blnRunPDFMerge As Boolean
            If intAttachmentType = enPDFExportMode.CombineEmailAndAttachmentsToOnePdf Then
                blnRunPDFMerge = True
            End If
            ' Pipe characters are removed from the subject because the merge requests in this
            ' module use | to separate their fields.
            strEmailSubjectFromAddin = Replace(objSelectedEmail.Subject, "|", "")
            ' SaveToPdfFromMessage returns nothing, so success is judged by whether the file
            ' exists. A missing file gets a single one-second pause, and each later step checks
            ' for the file again instead of assuming it is there.
            SaveToPdfFromMessage(objSelectedEmail, strOutputEmailPdfFile)
            If Not My.Computer.FileSystem.FileExists(strOutputEmailPdfFile) Then
                System.Threading.Thread.Sleep(1000)
            End If

            If strOutputEmailPdfFile = "" Then
                If blnDebugMode Then
                    MsgBox("Error 103 - PDF file Failed to be generated from Word '" & strOutputEmailPdfFile & "'")
                End If
            End If
            ' AttachAttachmentToPdf is the one mode that saves nothing to a temporary folder here.
            ' strTempAttachmentsFolderPath then stays empty, and each later attachment step that
            ' checks it is skipped.
            If intAttachmentType <> enPDFExportMode.AttachAttachmentToPdf Then
                strTempAttachmentsFolderPath = GetWindowsTempPTPCSubFolder()
                ' The e-mail PDF's base name is passed as the third argument, and the number that
                ' comes back decides whether any attachment conversion is tried.
                intTotalAttachments = SaveAttachmentsToFolder(objSelectedEmail.Attachments, strTempAttachmentsFolderPath, GetFileNameWithoutExtension(fncGetFileName(strOutputEmailPdfFile)))
                If intTotalAttachments > 0 Then
                    ' Embed and ExtractSeparately keep attachments in their original form, so only
                    ' the other modes convert them to PDF here. strSaveToPdfAttachmentToFolder is
                    ' still empty when this call is made.
                    If Not intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf And Not intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately Then
                        strOutputFromAttachments = AttachmentsToPDF(strOutputEmailPdfFile, strTempAttachmentsFolderPath, BackgroundWorker1, e, 1, "", "", False, 0, strSaveToPdfAttachmentToFolder)
                    End If
                End If
            End If
            ' Picks the file that stands for the result. It is the attachments output when one was
            ' produced and exists, otherwise the e-mail PDF if that exists; it stays empty when
            ' neither file is on disk.
            Dim strOutputEmailPdfFileFinal As String = ""
            If strOutputFromAttachments <> "" Then
                If My.Computer.FileSystem.FileExists(strOutputFromAttachments) Then
                    strOutputEmailPdfFileFinal = strOutputFromAttachments
                End If
            Else
                If My.Computer.FileSystem.FileExists(strOutputEmailPdfFile) Then
                    strOutputEmailPdfFileFinal = strOutputEmailPdfFile
                End If
            End If

            ' In the combine-e-mail-and-attachments mode, unsupported attachments are embedded
            ' into the e-mail PDF and post-processing gets True as its second argument. Throughout
            ' this module True is passed there only on combine-e-mail paths like this one.
            If blnRunPDFMerge Then
                If strOutputEmailPdfFile <> "" Then
                    If blnDebugMode Then
                        If My.Computer.FileSystem.FileExists(strOutputEmailPdfFile) Then
                            MsgBox("Error 104 - OriginDestinationFile exists before sanitized action '" & strOutputEmailPdfFile & "'")
                        End If
                    End If
                    If strOutputEmailPdfFile <> "" Then
                        EmbedUnsupportedAttachmentsToPdf(strTempAttachmentsFolderPath, strOutputEmailPdfFile)
                        strOutputEmailPdfFile = ProcessPasswordAction(strOutputEmailPdfFile, True, "")
                    End If
                    ' From here on the variable holds only the file name, not the full path.
                    strOutputEmailPdfFileFinal = fncGetFileName(strOutputEmailPdfFile)
                End If
            Else
                If strTempAttachmentsFolderPath <> "" Then
                    ' GetAttachmentsInfo counts every file in the temporary folder, while its list
                    ' leaves out names that contain Untitled Attachment. The count therefore only
                    ' guards against an empty folder.
                    If intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf Then
                        Dim strAttachmentsToEmbed() As String
                        Dim TotalAttachmentsForEmbedded As Integer = 0
                        strAttachmentsToEmbed = GetAttachmentsInfo(strTempAttachmentsFolderPath, TotalAttachmentsForEmbedded)
                        If TotalAttachmentsForEmbedded > 0 Then
                            EmbedAttachmentToExistingPdfFile(strOutputEmailPdfFile, strAttachmentsToEmbed)
                        End If
                    ElseIf intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately Then
                        Dim strAttachmentsToCopy() As String
                        Dim AttachmentOutputFolder As String = ""
                        Dim TotalAttachmentsForCopy As Integer = 0
                        ' Attachments are copied into the folder that holds the e-mail PDF, unless
                        ' the sub-folder option below sends them to their own folder.
                        AttachmentOutputFolder = fncGetFolderPath(strOutputEmailPdfFile)
                        strAttachmentsToCopy = GetAttachmentsInfo(strTempAttachmentsFolderPath, TotalAttachmentsForCopy)
                        If TotalAttachmentsForCopy > 0 Then
                            ' When intOutputToSubFolder is non-zero, the target becomes a sibling
                            ' folder named after the PDF with _Attachments appended.
                            ' GetTruncatedFullFolderPath is told to reserve 12 characters, the
                            ' length of _Attachments, so the suffix still fits. The chosen folder
                            ' is also kept in strSaveToPdfAttachmentToFolder.
                            If objGlobalSettings.intOutputToSubFolder <> 0 Then
                                Dim strNewFilePath As String = ""
                                Dim FolderName As String = ""
                                FolderName = GetFileNameWithoutExtension(GetFolderNameFromPath(strOutputEmailPdfFile))
                                strNewFilePath = fncClearEndSlash(AttachmentOutputFolder) & "\" & FolderName
                                strNewFilePath = GetTruncatedFullFolderPath(strNewFilePath, Len("_Attachments"))
                                AttachmentOutputFolder = fncClearEndSlash(strNewFilePath) & "_Attachments"
                                strSaveToPdfAttachmentToFolder = AttachmentOutputFolder
                            End If
                            CopyAttachmentsToDestinationFolder(AttachmentOutputFolder, strAttachmentsToCopy, strAttachmentPrefix)
                        End If
                    ElseIf intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Then
                        If My.Computer.FileSystem.FileExists(strOutputFromAttachments) Then
                            EmbedUnsupportedAttachmentsToPdf(strTempAttachmentsFolderPath, strOutputFromAttachments)
                        Else
                            EmbedUnsupportedAttachmentsToPdf(strTempAttachmentsFolderPath, strOutputEmailPdfFile)
                        End If
                    Else
                        EmbedUnsupportedAttachmentsToPdf(strTempAttachmentsFolderPath, strOutputEmailPdfFile)
                    End If
                End If
                ' Outside the combine-e-mail mode the e-mail PDF is post-processed here with
                ' False. In the combine-attachments mode the combined attachments file then gets
                ' the same treatment.
                strOutputEmailPdfFile = ProcessPasswordAction(strOutputEmailPdfFile, False, "")
                If intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Then
                    strOutputFromAttachments = ProcessPasswordAction(strOutputFromAttachments, False, "")
                End If
            End If
            ' In the non-combine modes, strOutputFromAttachments can hold several PDF paths joined
            ' by CRLF, one for each converted attachment. Each path is post-processed and the list
            ' is rebuilt in the same order from the returned paths; for example, two paths give
            ' two calls and a two-line result. A single path is processed only if its file exists,
            ' and is cleared otherwise.
            If Not intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf And Not intAttachmentType = enPDFExportMode.CombineEmailAndAttachmentsToOnePdf Then
                If InStr(strOutputFromAttachments, vbCrLf) > 0 Then
                    Dim varAllFiles() As String
                    Dim strFileUid As String = ""
                    varAllFiles = Split(strOutputFromAttachments, vbCrLf)
                    strOutputFromAttachments = ""
                    For Each strFileUid In varAllFiles
                        strFileUid = ProcessPasswordAction(strFileUid, False, "")
                        If strOutputFromAttachments = "" Then
                            strOutputFromAttachments = strFileUid
                        Else
                            strOutputFromAttachments = strOutputFromAttachments & vbCrLf & strFileUid
                        End If
                    Next
                Else
                    If My.Computer.FileSystem.FileExists(strOutputFromAttachments) Then
                        strOutputFromAttachments = ProcessPasswordAction(strOutputFromAttachments, False, "")
                    Else
                        strOutputFromAttachments = ""
                    End If
                End If
            Else
                ' In both combine modes the attachments output goes through RenameOutputTmpToPdf
                ' instead, and the path it returns replaces the old one.
                strOutputFromAttachments = RenameOutputTmpToPdf(strOutputFromAttachments)
            End If
            ' Cleanup is best-effort. Errors while deleting the temporary attachment folder are
            ' cleared here and never reach the global handler.
            On Error Resume Next
            If My.Computer.FileSystem.DirectoryExists(strTempAttachmentsFolderPath) Then
                My.Computer.FileSystem.DeleteDirectory(strTempAttachmentsFolderPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If
            Err.Clear()
        Else
            ' Without a target path nothing is converted; in debug mode a numbered message is
            ' shown instead.
            If blnDebugMode Then
                MsgBox("Error 105 - OriginDestinationFile is empty '" & strOutputEmailPdfFile & "'")
            End If
        End If
        Exit Sub
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcessEmailToPdf")
    End Sub

    ''' <summary>
    ''' Lists the full paths of the files in a folder, leaving out any whose name contains Untitled
    ''' Attachment, and returns them as the String array that Split produces. No return type is
    ''' declared, so callers receive that array typed as Object. intTotalAttachments gets the count
    ''' of all files, including those left out of the list. A missing or empty folder gives a count
    ''' of 0 and an array holding one empty string, which is why callers test the count before using
    ''' the list.
    ''' </summary>
    Public Function GetAttachmentsInfo(strAttachmentFolderPath As String, Optional ByRef intTotalAttachments As Integer = 0)
        On Error GoTo E_Handle
        Dim ListAttachmentsWithSeperator As String = ""
        Dim iAttachmentsCount As Integer = 0
        If My.Computer.FileSystem.DirectoryExists(strAttachmentFolderPath) Then
            Dim Dirset As IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strAttachmentFolderPath)
            If Not Dirset Is Nothing Then
                ' GetFiles is called again for the loop, so the count and the list come from two
                ' separate reads of the directory.
                iAttachmentsCount = Dirset.GetFiles().Count
                For Each FileIO As IO.FileInfo In Dirset.GetFiles()
                    ' InStr returns 0 when the marker text is absent, so only names without it are
                    ' kept.
                    If InStr(FileIO.Name, "Untitled Attachment") = 0 Then
                        If ListAttachmentsWithSeperator = "" Then
                            ListAttachmentsWithSeperator = FileIO.FullName
                        Else
                            ListAttachmentsWithSeperator = ListAttachmentsWithSeperator & vbCrLf & FileIO.FullName
                        End If
                    End If
                Next
            End If
        End If
        ' Written even when the folder does not exist, so a missing folder reports 0.
        intTotalAttachments = iAttachmentsCount
        Return Split(ListAttachmentsWithSeperator, vbCrLf)
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.GetAttachmentsInfo")
    End Function

    ''' <summary>
    ''' Same scan and count as GetAttachmentsInfo, but the paths come back as one CRLF-joined
    ''' string, or an empty string when no file qualifies. This suits callers that store or
    ''' concatenate lists rather than loop over them.
    ''' </summary>
    Public Function GetAttachmentsInfoString(strAttachmentFolderPath As String, Optional ByRef intTotalAttachments As Integer = 0) As String
        On Error GoTo E_Handle
        Dim ListAttachmentsWithSeperator As String = ""
        Dim iAttachmentsCount As Integer = 0
        If My.Computer.FileSystem.DirectoryExists(strAttachmentFolderPath) Then
            Dim Dirset As IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strAttachmentFolderPath)
            If Not Dirset Is Nothing Then
                iAttachmentsCount = Dirset.GetFiles().Count
                For Each FileIO As IO.FileInfo In Dirset.GetFiles()
                    If InStr(FileIO.Name, "Untitled Attachment") = 0 Then
                        If ListAttachmentsWithSeperator = "" Then
                            ListAttachmentsWithSeperator = FileIO.FullName
                        Else
                            ListAttachmentsWithSeperator = ListAttachmentsWithSeperator & vbCrLf & FileIO.FullName
                        End If
                    End If
                Next
            End If
        End If
        intTotalAttachments = iAttachmentsCount
        Return ListAttachmentsWithSeperator
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.GetAttachmentsInfoString")
    End Function

    ''' <summary>
    ''' Removes the temporary HTML folder and attachment folder kept for a single-e-mail conversion.
    ''' The choice is made on the module-level WorkMode, and for every other mode the routine does
    ''' nothing.
    ''' </summary>
    Public Sub DeleteTempFilesFolders(bMode As mGlobal.eBatchMode, strXMLPath As String)
        On Error GoTo E_Handle
        Select Case WorkMode
            Case mGlobal.eBatchMode.eSingleEmailToPDF
                subDeleteTempFilesFolder(strHTMLTempPathForEmail)
                ' Deleting the attachment folder is best-effort; its errors are cleared here
                ' instead of going to the handler.
                On Error Resume Next
                If My.Computer.FileSystem.DirectoryExists(strAttachmentsTempFolder) Then
                    My.Computer.FileSystem.DeleteDirectory(strAttachmentsTempFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                End If
                Err.Clear()
            Case Else

        End Select
        Exit Sub
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.DeleteTempFilesFolders")
    End Sub

    ''' <summary>
    ''' Converts every selected folder of every selected account. For each account in
    ''' colFoldersCollection that has a connector, each folder goes to ConvertFolderToPdf, or to
    ''' ConvertFolderToPdf_Filtered when blnFilteredApplied is set. Those routines write the PDFs
    ''' and pass lists back through their ByRef arguments. With blnMergeMailboxToOnePdf the lists
    ''' are gathered across all of an account's folders and merged into one PDF per account, named
    ''' after the account, in strPdfDestinationFolder; otherwise they are emptied after each folder.
    ''' </summary>
    Public Sub ProcessMailboxToPdf(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, Optional SQL As String = "")
        On Error GoTo E_Handle
        Dim strAccount As String = ""
        Dim strItem As String = ""
        Dim strOutputFile As String = ""
        Dim strFolderName As String = ""
        Dim strProgress As String = ""
        Dim ProcessedFolder As Integer = 0
        Dim strOutputFileFromAttachments As String = ""
        Dim strMergedFolderFile As String = ""
        Dim strSourceFiles As String = ""
        Dim strSourceFilesList As String = ""
        Dim strAttachmentsToEmbed As String = ""
        Dim strAttachmentsToEmbedList As String = ""
        Dim intTotalFolderItems As Integer = 0
        Dim intTotalAttachmentsAllFolder As Integer = 0
        Dim strAttachmentsCount As String = ""
        Dim strAttachmentsCountList As String = ""
        Dim strAllAttachmentsFolders As String = ""
        Dim strAllAttachmentsFoldersList As String = ""
        Dim strMailboxOutputFolder As String = ""
        Dim strMergedMailboxFile As String = ""
        Dim strPSTOnePdfFilePath As String = ""
        Dim strAccountProgress As String = ""
        Dim TotalFolderCount As Integer = 0
        Dim dicFolder As Dictionary(Of String, String) = Nothing
        Dim intLoopCount As Integer = 0
        Dim strItemPath As String = ""
        strAttachmentPrefix = ""

        ' A cancel request sets e.Cancel and stops the account loop. A cancel seen inside the
        ' folder loop only leaves that inner loop, so the current account's merge step still runs
        ' before this check stops the next account.
        For Each strAccount In colFoldersCollection.Keys
            If BackgroundWorker1.CancellationPending = True Then
                e.Cancel = True
                Exit For
            Else
                ' An account that has selected folders but no open connector is skipped without a
                ' message.
                If objImapConnectors.ContainsKey(strAccount) Then
                    Dim objImapConnector As cImapConnector
                    objImapConnector = objImapConnectors.Item(strAccount)
                    intLoopCount += 1
                    ' The second of three accounts, for example, produces the text (2 of 3)
                    ' Processing followed by the account name and an ellipsis.
                    strAccountProgress = "(" & intLoopCount & " of " & colFoldersCollection.Count & ") Processing " & strAccount & " ..."
                    dicFolder = colFoldersCollection.Item(strAccount)
                    ' In mailbox-merge mode the per-message PDFs go into a new temporary folder
                    ' with a random seven-character name. The merged file is the destination
                    ' folder plus the account name, with invalid file-name characters replaced by
                    ' underscores, plus .pdf. strMailboxOutputFolder holds that file path despite
                    ' its name. If the cleaned account name is empty, it keeps whatever value it
                    ' had before.
                    If blnMergeMailboxToOnePdf Then
                        strMergedMailboxFile = fncClearEndSlash(GetWindowsTempPTPCFolder()) & "\" & GenerateRandomString(7)
                        My.Computer.FileSystem.CreateDirectory(strMergedMailboxFile)
                        strPSTOnePdfFilePath = GetValidWindowsFileNameReplaceWithUnderscore(strAccount)
                        If strPSTOnePdfFilePath <> "" Then
                            strMailboxOutputFolder = fncClearEndSlash(strPdfDestinationFolder) & "\" & strPSTOnePdfFilePath & ".pdf"
                        End If
                    End If
                    ProcessedFolder = 0

                    TotalFolderCount = dicFolder.Count
                    For Each strItem In dicFolder.Keys
                        strAttachmentPrefix = ""
                        ' The IMAP folder path becomes a relative Windows path under the account.
                        ' Slashes turn into underscores first, then dots into backslashes, so
                        ' folder Work.Clients/Old of account Acct1 gives Acct1\Work\Clients_Old.
                        strItemPath = strAccount & "\" & Replace(Replace(strItem, "/", "_"), ".", "\")
                        If BackgroundWorker1.CancellationPending = True Then
                            e.Cancel = True
                            Exit For
                        Else
                            ProcessedFolder += 1

                            ' Without mailbox merge, each folder gets its own output folder under
                            ' the destination, built from strItemPath by
                            ' CreateFileFolderBasedOnMapiFolderPath. With merge, every folder
                            ' writes into the one temporary folder. strFolderName, shown in the
                            ' progress text, is set only in the non-merge branch.
                            If Not blnMergeMailboxToOnePdf Then
                                strFolderName = Replace(Replace(strItem, "/", "_"), ".", "\")
                                strOutputFile = CreateFileFolderBasedOnMapiFolderPath(strItemPath, fncClearEndSlash(strPdfDestinationFolder))
                            Else
                                strOutputFile = strMergedMailboxFile
                            End If
                            strProgress = ProcessedFolder & " of " & TotalFolderCount & " folders. Working on " & strFolderName
                            ' The folder counter and the folder total go to the worker, wrapped in
                            ' ControlWithText together with the account-level text.
                            BackgroundWorker1.ReportProgress(ProcessedFolder, New ControlWithText(strProgress, TotalFolderCount, ControlWithText.eStatusBar.eFolder, strAccountProgress, ""))
                            ' These ByRef outputs are reset before each call because the Convert
                            ' routines append to them rather than replace them.
                            strOutputFileFromAttachments = ""
                            strSourceFiles = ""
                            strAttachmentsToEmbed = ""
                            strAttachmentsCount = ""
                            strAllAttachmentsFolders = ""
                            If blnFilteredApplied Then
                                ' The filtered variant converts only the messages returned by the
                                ' connector's search filter and sets intTotalFolderItems to their
                                ' number; the plain variant converts every message in the folder.
                                ' Both return the CRLF-joined PDF paths they produced. Both also
                                ' receive strMailboxOutputFolder, so that attachment folders can
                                ' be placed beside the mailbox PDF.
                                strOutputFileFromAttachments = ConvertFolderToPdf_Filtered(objImapConnector, BackgroundWorker1, e, strOutputFile, strItem, strAccount, strSourceFiles, strAttachmentsToEmbed, intTotalFolderItems, strAttachmentsCount, strAllAttachmentsFolders, strMailboxOutputFolder)
                            Else
                                strOutputFileFromAttachments = ConvertFolderToPdf(objImapConnector, BackgroundWorker1, e, strOutputFile, strItem, strAccount, strSourceFiles, strAttachmentsToEmbed, intTotalFolderItems, strAttachmentsCount, strAllAttachmentsFolders, strMailboxOutputFolder)
                            End If

                            ' Checked again after the folder, so a cancel raised during the
                            ' conversion skips the bookkeeping below.
                            If BackgroundWorker1.CancellationPending = True Then Exit For
                            ' In mailbox-merge mode each folder's lists are appended,
                            ' CRLF-separated, to the account-wide lists: PDF paths, display names,
                            ' files to embed, count lines and temporary attachment folders.
                            ' Appending in folder order keeps the entries of all five lists in the
                            ' same sequence.
                            If blnMergeMailboxToOnePdf Then
                                If strMergedFolderFile = "" Then
                                    strMergedFolderFile = strOutputFileFromAttachments
                                Else
                                    strMergedFolderFile = strMergedFolderFile & vbCrLf & strOutputFileFromAttachments
                                End If
                                If strSourceFilesList = "" Then
                                    strSourceFilesList = strSourceFiles
                                Else
                                    strSourceFilesList = strSourceFilesList & vbCrLf & strSourceFiles
                                End If
                                If strAttachmentsToEmbedList = "" Then
                                    strAttachmentsToEmbedList = strAttachmentsToEmbed
                                Else
                                    strAttachmentsToEmbedList = strAttachmentsToEmbedList & vbCrLf & strAttachmentsToEmbed
                                End If
                                If strAttachmentsCountList = "" Then
                                    strAttachmentsCountList = strAttachmentsCount
                                Else
                                    strAttachmentsCountList = strAttachmentsCountList & vbCrLf & strAttachmentsCount
                                End If
                                If strAllAttachmentsFoldersList = "" Then
                                    strAllAttachmentsFoldersList = strAllAttachmentsFolders
                                Else
                                    strAllAttachmentsFoldersList = strAllAttachmentsFoldersList & vbCrLf & strAllAttachmentsFolders
                                End If
                                intTotalAttachmentsAllFolder = intTotalAttachmentsAllFolder + intTotalFolderItems
                            Else
                                ' Without mailbox merge nothing is carried from one folder to the
                                ' next, so every accumulator is emptied after each folder.
                                strOutputFileFromAttachments = ""
                                strSourceFiles = ""
                                strAttachmentsToEmbed = ""
                                strAllAttachmentsFolders = ""
                                intTotalAttachmentsAllFolder = 0
                                strAllAttachmentsFoldersList = ""
                                strAttachmentsCountList = ""
                                strAttachmentsToEmbedList = ""
                                strSourceFilesList = ""
                                strMergedFolderFile = ""
                            End If
                        End If
                    Next
                    ' Once all of an account's folders are done, the account PDF is built only if
                    ' some paths were gathered and an output file name exists.
                    If blnMergeMailboxToOnePdf Then
                        If strMergedFolderFile <> "" Then
                            If strMailboxOutputFolder <> "" Then
                                Dim strPdfFile As String = ""
                                Dim strFileList As String = ""
                                Dim intMailboxAtEnd As Integer = objGlobalSettings.intEmailAtEnd
                                ' A merge request is one string of fields separated by |: PDF
                                ' paths, display names, output file, the e-mail-at-end setting, 0,
                                ' and three empty fields. Entries inside a field are separated by
                                ' CRLF. For example, paths A and B merged into Acct1.pdf with the
                                ' setting 1 give A, CRLF, B, then |names|, the Acct1.pdf path, and
                                ' |1|0|||.
                                strFileList = strMergedFolderFile & "|" & strSourceFilesList & "|" & strMailboxOutputFolder & "|" & intMailboxAtEnd & "|0|||"
                                strPdfFile = PerformPDFMerger(strFileList, "")
                                ' A non-empty return is taken as the path of the merged PDF. In
                                ' Embed mode every collected attachment is embedded into it. In
                                ' other modes each collected temporary folder has its unsupported
                                ' attachments embedded and is then deleted.
                                If strPdfFile <> "" Then
                                    If intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf Then
                                        Dim AllAttachmentsToAddAfterPdfConvert() As String
                                        AllAttachmentsToAddAfterPdfConvert = Split(strAttachmentsToEmbedList, vbCrLf)
                                        EmbedAttachmentToExistingPdfFile(strPdfFile, AllAttachmentsToAddAfterPdfConvert)
                                    Else
                                        Dim mergedFileFolderName As Object
                                        Dim FFPaths
                                        FFPaths = Split(strAllAttachmentsFoldersList, vbCrLf)
                                        For Each mergedFileFolderName In FFPaths
                                            ' An error with one folder is ignored and cleared, so
                                            ' the remaining folders are still handled.
                                            On Error Resume Next
                                            If My.Computer.FileSystem.DirectoryExists(mergedFileFolderName) Then
                                                EmbedUnsupportedAttachmentsToPdf(mergedFileFolderName, strPdfFile)
                                                My.Computer.FileSystem.DeleteDirectory(mergedFileFolderName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                                            End If
                                            Err.Clear()
                                        Next
                                    End If

                                End If


                                ' The merged account PDF is post-processed last, after any
                                ' embedding, and the returned path replaces the old one.
                                If strPdfFile <> "" Then
                                    strPdfFile = ProcessPasswordAction(strPdfFile, False, "")
                                End If
                            End If
                        End If
                        ' Everything is emptied after each account, so the next account starts its
                        ' own merged PDF.
                        strOutputFileFromAttachments = ""
                        strSourceFiles = ""
                        strAttachmentsToEmbed = ""
                        strAllAttachmentsFolders = ""
                        intTotalAttachmentsAllFolder = 0
                        strAllAttachmentsFoldersList = ""
                        strAttachmentsCountList = ""
                        strAttachmentsToEmbedList = ""
                        strSourceFilesList = ""
                        strMergedFolderFile = ""
                    End If
                End If
            End If
        Next

        Exit Sub
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcessMailboxToPdf")
    End Sub

    ''' <summary>
    ''' Converts the messages of one IMAP folder that match the connector's current search filter,
    ''' one PDF per message, and applies intAttachmentType to each message's attachments. It returns
    ''' the CRLF-joined PDF paths produced, the e-mail PDF and then the attachments output for each
    ''' message. strSourceFiles, strAttachmentsToEmbed, strAttachmentsCount and
    ''' strAllAttachmentsFolders are appended to for the caller. With blnMergeFolderToOnePdf the
    ''' single PDFs are merged into one PDF named after the folder; with mailbox merge, merging is
    ''' left to the caller.
    ''' </summary>
    Public Function ConvertFolderToPdf_Filtered(objImapConnector As cImapConnector, ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, strFolderOutputPdf As String, strFolderPath As String, strMailboxName As String, ByRef strSourceFiles As String, ByRef strAttachmentsToEmbed As String, ByRef intTotalFolderItems As Integer, ByRef strAttachmentsCount As String, ByRef strAllAttachmentsFolders As String, ByRef strPstOnePdfFilePath As String) As String
        ' Returns at once, with no value, when settings are not loaded, since the naming, output
        ' and merge options all come from objGlobalSettings.
        If objGlobalSettings Is Nothing Then Exit Function
        Dim intTotalItems As Integer = 0
        Dim intItemCount As Integer = 0
        Dim strOutputFile As String = ""
        Dim strSourceFilesList As String = ""
        Dim strFolderOnePdfFile As String = ""
        Dim strOutputFileFromAttachments As String = ""
        Dim strTempFolder As String = ""
        Dim strTempImapFolder As String = ""
        Dim strItemSubject2 As String = ""
        Dim blnSaveAttachmentsToPdf As Boolean = False
        Dim strAttachmentsToEmbedDel As String = ""

        Dim blnAttachAttachmentsToEmail As Boolean = True
        Dim strMsgProgress As String = ""
        Dim strAttachmentsList As String = ""
        Dim strSubjectsList As String = ""
        Dim strOutputAttachmentFolder As String = ""
        Dim msgItem As GemBox.Email.MailMessage = Nothing
        Dim strMsgUid As String = ""
        Dim intAttachmentsCountPerItem As Integer = 0
        Dim NewFolderName As String = ""

        Dim strDefaultNameMail1 As String = ""
        Dim strDefaultNameMail2 As String = ""
        Dim strDefaultNameMail3 As String = ""
        Dim strDefaultNameMail4 As String = ""
        Dim strDefaultNameMail5 As String = ""
        Dim strDefaultNameSeparatorMail As String = ""
        Dim strDefaultNameSeparatorMail2 As String = ""
        Dim strDefaultNameSeparatorMail3 As String = ""
        Dim strDefaultNameSeparatorMail4 As String = ""
        Dim strDefaultNameMail As String = ""
        Dim strNewFolderPath As String = ""
        Dim intTotalItemsInFolder As Integer = 0
        On Error GoTo E_Handle
        strAttachmentPrefix = ""
        ' ConnectImapFolder opens the folder and returns its message count. A count of zero skips
        ' everything else, and the routine returns an empty list.
        intTotalItemsInFolder = objImapConnector.ConnectImapFolder(strFolderPath)

        If intTotalItemsInFolder > 0 Then
            ' In folder-merge mode the merged file is the output folder plus the name
            ' GetFolderNameFromPath gives for the folder path, with slashes as underscores and
            ' made a valid file name, plus .pdf. The single PDFs then go to a fresh temporary
            ' folder with a random seven-character name, which is deleted at the end. Without
            ' merging they go straight into the output folder.
            If blnMergeFolderToOnePdf Then
                NewFolderName = GetFolderNameFromPath(Replace(strFolderPath, "/", "_"))
                NewFolderName = GetValidWindowsFileNameReplaceWithUnderscore(NewFolderName)
                If NewFolderName <> "" Then
                    strFolderOnePdfFile = fncClearEndSlash(strFolderOutputPdf) & "\" & NewFolderName & ".pdf"
                    strNewFolderPath = fncClearEndSlash(GetWindowsTempPTPCFolder()) & "\" & GenerateRandomString(7)
                    If Not My.Computer.FileSystem.DirectoryExists(strNewFolderPath) Then
                        My.Computer.FileSystem.CreateDirectory(strNewFolderPath)
                    End If
                End If
            Else
                strNewFolderPath = strFolderOutputPdf
            End If

            strDefaultNameMail1 = ""
            strDefaultNameMail2 = ""
            strDefaultNameMail3 = ""
            strDefaultNameMail4 = ""
            strDefaultNameMail5 = ""
            strDefaultNameSeparatorMail = ""
            strDefaultNameSeparatorMail2 = ""
            strDefaultNameSeparatorMail3 = ""
            strDefaultNameSeparatorMail4 = ""
            strDefaultNameMail = ""
            Dim TotalAttachments As Integer = 0
            Dim ProcessedAttachments As Integer = 0
            Dim lstMsg As IList(Of String) = Nothing

            ' The filter result is a list of message identifiers. A Nothing result leaves
            ' intTotalFolderItems unchanged and converts nothing.
            lstMsg = objImapConnector.GetEmailsAfterSearchFilter()
            If lstMsg IsNot Nothing Then
                intTotalFolderItems = lstMsg.Count
                If lstMsg.Count > 0 Then
                    For Each apFilteredMessges In lstMsg
                        If BackgroundWorker1.CancellationPending = True Then
                            e.Cancel = True
                            Exit For
                        Else
                            intItemCount = intItemCount + 1
                            msgItem = objImapConnector.GetImapMailMessage(apFilteredMessges)
                            If msgItem IsNot Nothing Then

                                ' Naming settings are read again for every message. An empty first
                                ' part falls back to the Subject field, so the name always has a
                                ' first component to start from.
                                strDefaultNameMail1 = objGlobalSettings.strDefaultNameMail1
                                strDefaultNameMail2 = objGlobalSettings.strDefaultNameMail2
                                strDefaultNameMail3 = objGlobalSettings.strDefaultNameMail3
                                strDefaultNameMail4 = objGlobalSettings.strDefaultNameMail4
                                strDefaultNameMail5 = objGlobalSettings.strDefaultNameMail5
                                strDefaultNameSeparatorMail = objGlobalSettings.strDefaultNameSeparatorMail
                                strDefaultNameSeparatorMail2 = objGlobalSettings.strDefaultNameSeparatorMail2
                                strDefaultNameSeparatorMail3 = objGlobalSettings.strDefaultNameSeparatorMail3
                                strDefaultNameSeparatorMail4 = objGlobalSettings.strDefaultNameSeparatorMail4
                                If strDefaultNameMail1 = "" Then
                                    strDefaultNameMail1 = "Subject"
                                End If
                                ' Per-message state is reset here, so paths, the prefix and
                                ' attachment lists from the previous message cannot reach this
                                ' one.
                                blnAttachAttachmentsToEmail = False
                                intAttachmentsCountPerItem = 0
                                strAttachmentsList = ""
                                strOutputFileFromAttachments = ""
                                strItemSubject2 = ""
                                strTempFolder = ""
                                strOutputFile = ""
                                strOutputAttachmentFolder = ""
                                strEmailSubjectFromAddin = ""
                                TotalAttachments = 0
                                strAttachmentPrefix = ""
                                ' Pipes are removed because the subject later becomes an entry in
                                ' a |-separated merge request.
                                strItemSubject2 = Replace(msgItem.Subject, "|", "")
                                strEmailSubjectFromAddin = strItemSubject2
                                ' For message 3 of 10 the progress text reads: 3 of 10 emails
                                ' converted to PDF. Working on, followed by the quoted subject.
                                strMsgProgress = intItemCount & " of " & intTotalFolderItems & " emails converted to PDF. Working on '" & strItemSubject2 & "'"
                                BackgroundWorker1.ReportProgress(intItemCount, New ControlWithText(strMsgProgress, intTotalFolderItems, ControlWithText.eStatusBar.eEmail, "", ""))
                                ' The file name comes from GetBatchDefaultNameForDocument, built
                                ' from up to five name parts and four separators. If the folder
                                ' plus the name is longer than 255 characters, four characters are
                                ' cut from the name once and the path is rebuilt; a 261-character
                                ' path, for example, becomes 257. The .pdf extension is added
                                ' after that check, and GetFileNamePathAfterOverwritePolicy then
                                ' decides the final path under the overwrite setting. The cleaned
                                ' name also becomes the prefix for copied attachments.
                                strDefaultNameMail = GetBatchDefaultNameForDocument(msgItem, strDefaultNameMail1, strDefaultNameMail2, strDefaultNameMail3, strDefaultNameMail4, strDefaultNameMail5, strDefaultNameSeparatorMail, strDefaultNameSeparatorMail2, strDefaultNameSeparatorMail3, strDefaultNameSeparatorMail4)
                                If strDefaultNameMail <> "" Then
                                    strOutputFile = fncClearEndSlash(strNewFolderPath) & "\" & GetValidWindowsFileName(strDefaultNameMail)
                                    If Len(strOutputFile) > 255 Then
                                        strDefaultNameMail = Left(strDefaultNameMail, Len(strDefaultNameMail) - 4)
                                        strOutputFile = fncClearEndSlash(strNewFolderPath) & "\" & GetValidWindowsFileName(strDefaultNameMail)
                                    End If
                                    strOutputFile = strOutputFile & ".pdf"
                                    strOutputFile = GetFileNamePathAfterOverwritePolicy(strOutputFile)
                                    strAttachmentPrefix = GetValidWindowsFileName(strDefaultNameMail)
                                End If

                                ' If no name was produced, strOutputFile is empty at this point;
                                ' the existence check below then skips all further work for this
                                ' message.
                                SaveToPdfFromMessage(msgItem, strOutputFile)

                                ' Everything after conversion depends on the e-mail PDF actually
                                ' existing on disk.
                                If My.Computer.FileSystem.FileExists(strOutputFile) Then
                                    ProcessedAttachments += 1

                                    ' Except in AttachAttachmentToPdf mode, attachments are saved
                                    ' to a new temporary subfolder. When any were saved, that
                                    ' folder is recorded in strAllAttachmentsFolders so a later
                                    ' merge can embed from it and delete it.
                                    If Not intAttachmentType = enPDFExportMode.AttachAttachmentToPdf Then
                                        blnAttachAttachmentsToEmail = True
                                        strTempFolder = GetWindowsTempPTPCSubFolder()
                                        TotalAttachments = SaveAttachmentsToFolder(msgItem.Attachments, strTempFolder, "")
                                    Else
                                        blnAttachAttachmentsToEmail = False
                                    End If
                                    If TotalAttachments > 0 Then
                                        If strTempFolder <> "" Then
                                            If strAllAttachmentsFolders = "" Then
                                                strAllAttachmentsFolders = strTempFolder
                                            Else
                                                strAllAttachmentsFolders = strAllAttachmentsFolders & vbCrLf & strTempFolder
                                            End If
                                        End If
                                    End If

                                    ' blnSaveAttachmentsToPdf marks the
                                    ' combine-e-mail-and-attachments mode when no merge is active.
                                    ' Once set, it stays set for the rest of this call.
                                    If intAttachmentType = enPDFExportMode.CombineEmailAndAttachmentsToOnePdf Then
                                        If Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then
                                            blnSaveAttachmentsToPdf = True
                                        End If
                                    End If
                                    ' Modes other than Embed and ExtractSeparately convert
                                    ' attachments to PDF. When merging, AttachmentsToPDF gets True
                                    ' as its eighth argument and an empty folder argument. The
                                    ' attachment list and the per-message count come back through
                                    ' strAttachmentsList and intAttachmentsCountPerItem, which are
                                    ' used for the names list and the count lines.
                                    If Not intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf And Not intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately Then
                                        If blnAttachAttachmentsToEmail Then
                                            If strTempFolder <> "" Then
                                                If Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then
                                                    strOutputFileFromAttachments = AttachmentsToPDF(strOutputFile, strTempFolder, BackgroundWorker1, e, intItemCount, "", strAttachmentsList, False, intAttachmentsCountPerItem, strOutputAttachmentFolder)
                                                Else
                                                    strOutputFileFromAttachments = AttachmentsToPDF(strOutputFile, strTempFolder, BackgroundWorker1, e, intItemCount, "", strAttachmentsList, True, intAttachmentsCountPerItem, "")
                                                End If
                                            End If
                                            ' The value .PASSWORD can come back from
                                            ' AttachmentsToPDF in place of a path. It is cleared
                                            ' here so it never enters the path lists.
                                            If strOutputFileFromAttachments = ".PASSWORD" Then
                                                strOutputFileFromAttachments = ""
                                            End If
                                            ' For combine-e-mail without merging, unsupported
                                            ' attachments go into the e-mail PDF, and
                                            ' post-processing gets True as its second argument.
                                            If blnSaveAttachmentsToPdf Then
                                                If strOutputFile <> "" Then
                                                    If strTempFolder <> "" Then
                                                        EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFile)
                                                    End If
                                                    strOutputFile = ProcessPasswordAction(strOutputFile, True, "")
                                                End If
                                            Else
                                                ' AttachmentToPdf without merging, and
                                                ' CombineAttachmentsToOnePdf in every case,
                                                ' post-process the e-mail PDF here. Unsupported
                                                ' attachments are embedded into the e-mail PDF
                                                ' unless the mode is CombineAttachments and its
                                                ' combined file exists; in that case they go into
                                                ' that combined file a few lines below.
                                                If (intAttachmentType = enPDFExportMode.AttachmentToPdf And Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf) Or intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Then
                                                    If Not intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Or Not My.Computer.FileSystem.FileExists(strOutputFileFromAttachments) Then
                                                        If strTempFolder <> "" Then
                                                            EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFile)
                                                        End If
                                                    End If
                                                    strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                                End If
                                                ' With attachments ignored the e-mail PDF still gets the watermark, stamps and password.
                                                If intAttachmentType = enPDFExportMode.None And Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                                ' The combined attachments PDF gets the unsupported
                                                ' attachments and its own post-processing, and only
                                                ' when it exists.
                                                If intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Then
                                                    If strOutputFileFromAttachments <> "" Then
                                                        If My.Computer.FileSystem.FileExists(strOutputFileFromAttachments) Then
                                                            If strTempFolder <> "" Then
                                                                EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFileFromAttachments)
                                                            End If
                                                            strOutputFileFromAttachments = ProcessPasswordAction(strOutputFileFromAttachments, False, "")
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            ' Count lines such as Attachments =2 are collected per
                                            ' message only when nothing is being merged.
                                            If Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then
                                                If strAttachmentsCount = "" Then
                                                    strAttachmentsCount = "Attachments =" & intAttachmentsCountPerItem
                                                Else
                                                    strAttachmentsCount = strAttachmentsCount & vbCrLf & "Attachments =" & intAttachmentsCountPerItem
                                                End If
                                            End If
                                        Else
                                            ' In AttachAttachmentToPdf mode no attachments were
                                            ' saved, so only the e-mail PDF is post-processed, and
                                            ' only while it stays a standalone file.
                                            If Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then
                                                strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                            End If
                                        End If
                                    Else
                                        ' In Embed mode a standalone e-mail PDF gets its
                                        ' attachments embedded and is then post-processed. When
                                        ' merging, embedding waits until the merged file exists,
                                        ' so the paths are only appended to strAttachmentsToEmbed.
                                        ' One Email : line with the subject is added to
                                        ' strAttachmentsCount for each listed attachment, so three
                                        ' attachments give three identical lines.
                                        If intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf Then
                                            If strOutputFile <> "" Then
                                                Dim strAttachmentsToEmbed2() As String
                                                Dim TotalAttachmentsForEmbedded As Integer = 0
                                                strAttachmentsToEmbed2 = GetAttachmentsInfo(strTempFolder, TotalAttachmentsForEmbedded)
                                                If Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then
                                                    If TotalAttachmentsForEmbedded > 0 Then
                                                        EmbedAttachmentToExistingPdfFile(strOutputFile, strAttachmentsToEmbed2)
                                                    End If
                                                    strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                                End If
                                                If TotalAttachmentsForEmbedded > 0 Then
                                                    For Each ano In strAttachmentsToEmbed2
                                                        If strAttachmentsCount = "" Then
                                                            strAttachmentsCount = "Email : " & strItemSubject2
                                                        Else
                                                            strAttachmentsCount = strAttachmentsCount & vbCrLf & "Email : " & strItemSubject2
                                                        End If
                                                    Next
                                                End If
                                                If strAttachmentsToEmbed = "" Then
                                                    strAttachmentsToEmbed = Join(strAttachmentsToEmbed2, vbCrLf)
                                                Else
                                                    strAttachmentsToEmbed = strAttachmentsToEmbed & vbCrLf & Join(strAttachmentsToEmbed2, vbCrLf)
                                                End If
                                            End If
                                        Else
                                            ' ExtractSeparately copies attachments out as files.
                                            ' When merging, they go to one folder beside the
                                            ' merged PDF, named after the folder PDF or the
                                            ' mailbox PDF with _Attachments added. Otherwise they
                                            ' go next to the e-mail PDF, or into a per-e-mail
                                            ' _Attachments folder when intOutputToSubFolder is
                                            ' non-zero. The folder is created on demand, and the
                                            ' e-mail's file name is used as the prefix.
                                            If intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately Then
                                                If strOutputFile <> "" Then
                                                    Dim strAttachmentsToCopy() As String
                                                    Dim AttachmentOutputFolder As String = ""
                                                    AttachmentOutputFolder = ""
                                                    If blnMergeFolderToOnePdf Or blnMergeMailboxToOnePdf Then
                                                        Dim strNewFilePath As String = ""
                                                        Dim FolderName As String = ""
                                                        If blnMergeFolderToOnePdf Then
                                                            AttachmentOutputFolder = fncGetFolderPath(strFolderOnePdfFile)
                                                            FolderName = GetFileNameWithoutExtension(NewFolderName)
                                                        ElseIf blnMergeMailboxToOnePdf Then
                                                            ' strPstOnePdfFilePath is the mailbox PDF path
                                                            ' passed in by ProcessMailboxToPdf; its folder and
                                                            ' base name decide where the shared attachment
                                                            ' folder goes.
                                                            AttachmentOutputFolder = fncGetFolderPath(strPstOnePdfFilePath)
                                                            FolderName = GetFileNameWithoutExtension(strPstOnePdfFilePath)
                                                        End If
                                                        strNewFilePath = fncClearEndSlash(AttachmentOutputFolder) & "\" & FolderName
                                                        strNewFilePath = GetTruncatedFullFolderPath(strNewFilePath, Len("_Attachments"))
                                                        AttachmentOutputFolder = fncClearEndSlash(strNewFilePath) & "_Attachments"
                                                    Else
                                                        AttachmentOutputFolder = fncGetFolderPath(strOutputFile)
                                                        If objGlobalSettings.intOutputToSubFolder <> 0 Then
                                                            Dim strNewFilePath As String = ""
                                                            Dim FolderName As String = ""
                                                            FolderName = GetFileNameWithoutExtension(GetFolderNameFromPath(strOutputFile))
                                                            strNewFilePath = fncClearEndSlash(AttachmentOutputFolder) & "\" & FolderName
                                                            strNewFilePath = GetTruncatedFullFolderPath(strNewFilePath, Len("_Attachments"))
                                                            AttachmentOutputFolder = fncClearEndSlash(strNewFilePath) & "_Attachments"
                                                            strOutputAttachmentFolder = AttachmentOutputFolder
                                                        End If
                                                    End If
                                                    Dim TotalAttachmentsForCopied As Integer = 0
                                                    strAttachmentsToCopy = GetAttachmentsInfo(strTempFolder, TotalAttachmentsForCopied)
                                                    If TotalAttachmentsForCopied > 0 Then
                                                        If Not My.Computer.FileSystem.DirectoryExists(AttachmentOutputFolder) Then
                                                            My.Computer.FileSystem.CreateDirectory(AttachmentOutputFolder)
                                                        End If
                                                        CopyAttachmentsToDestinationFolder(AttachmentOutputFolder, strAttachmentsToCopy, strAttachmentPrefix)
                                                    End If
                                                    If Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then
                                                        strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                                    End If
                                                End If
                                            Else
                                                If strTempFolder <> "" Then
                                                    EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFile)
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' For each message, the e-mail PDF path and the attachments
                                    ' output are appended to the returned list, even when the
                                    ' attachments output is empty. strSourceFiles gets the subject
                                    ' and the attachment list in the same order, and the merge
                                    ' uses it as its names field.
                                    If strSubjectsList = "" Then
                                        strSubjectsList = strItemSubject2
                                    Else
                                        strSubjectsList = strSubjectsList & vbCrLf & strItemSubject2
                                    End If
                                    If strSourceFilesList = "" Then
                                        strSourceFilesList = strOutputFile & vbCrLf & strOutputFileFromAttachments
                                    Else
                                        strSourceFilesList = strSourceFilesList & vbCrLf & strOutputFile & vbCrLf & strOutputFileFromAttachments
                                    End If
                                    If strSourceFiles = "" Then
                                        strSourceFiles = strItemSubject2 & vbCrLf & strAttachmentsList
                                    Else
                                        strSourceFiles = strSourceFiles & vbCrLf & strItemSubject2 & vbCrLf & strAttachmentsList
                                    End If
                                    ' Temporary attachment folders are deleted straight away only
                                    ' when nothing is merged, because the merge steps still need
                                    ' them and delete them later. From this line on, On Error
                                    ' Resume Next stays active for the rest of the call, including
                                    ' later messages.
                                    If strFolderOnePdfFile = "" And Not blnMergeMailboxToOnePdf And Not blnMergeFolderToOnePdf Then
                                        On Error Resume Next
                                        If My.Computer.FileSystem.DirectoryExists(strTempFolder) Then
                                            My.Computer.FileSystem.DeleteDirectory(strTempFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                                        End If
                                        Err.Clear()
                                    End If
                                End If
                            End If
                            ' The message is released and cleared on every pass, including passes
                            ' where the fetch returned Nothing.
                            ReleaseCOM(msgItem, True)
                            msgItem = Nothing
                        End If
                    Next
                    ' After the loop, the folder merge runs only if a merged file name was set.
                    ' Its request uses the same field layout as the mailbox merge.
                    If blnMergeFolderToOnePdf Then
                        If strFolderOnePdfFile <> "" Then
                            Dim strPdfFile As String = ""
                            Dim strFileList As String = ""
                            Dim intEmailAtEnd As Integer = objGlobalSettings.intEmailAtEnd
                            strFileList = strSourceFilesList & "|" & strSourceFiles & "|" & strFolderOnePdfFile & "|" & intEmailAtEnd & "|0|||"
                            strPdfFile = PerformPDFMerger(strFileList, "")
                            If strPdfFile <> "" Then
                                If intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf Then
                                    Dim AllAttachmentsToAddAfterPdfConvert() As String
                                    AllAttachmentsToAddAfterPdfConvert = Split(strAttachmentsToEmbed, vbCrLf)
                                    EmbedAttachmentToExistingPdfFile(strPdfFile, AllAttachmentsToAddAfterPdfConvert)
                                    ' subDeleteTempParentFolder is given each embedded file, so
                                    ' each temporary folder is removed only after its files are
                                    ' inside the merged PDF.
                                    For Each strAllEmbedAttachmentFiles In AllAttachmentsToAddAfterPdfConvert
                                        subDeleteTempParentFolder(strAllEmbedAttachmentFiles)
                                    Next
                                Else
                                    Dim mergedFileFolderName As Object
                                    Dim FFPaths
                                    FFPaths = Split(strAllAttachmentsFolders, vbCrLf)
                                    For Each mergedFileFolderName In FFPaths
                                        On Error Resume Next
                                        If My.Computer.FileSystem.DirectoryExists(mergedFileFolderName) Then
                                            EmbedUnsupportedAttachmentsToPdf(mergedFileFolderName, strPdfFile)
                                            My.Computer.FileSystem.DeleteDirectory(mergedFileFolderName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                                        End If
                                        Err.Clear()
                                    Next
                                End If

                            End If
                            If strPdfFile <> "" Then
                                strPdfFile = ProcessPasswordAction(strPdfFile, False, "")
                            End If
                        End If
                    End If
                End If
            End If
            ' The temporary folder of single PDFs is removed once the merged file has been
            ' written; errors here are ignored.
            If blnMergeFolderToOnePdf Then
                On Error Resume Next
                If My.Computer.FileSystem.DirectoryExists(strNewFolderPath) Then
                    My.Computer.FileSystem.DeleteDirectory(strNewFolderPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                End If
                Err.Clear()
            End If
        End If
        ' In folder-merge mode these paths point into the deleted temporary folder; the caller
        ' only uses them when merging a mailbox.
        Return strSourceFilesList
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ConvertFolderToPdf_filtered")
    End Function

    ''' <summary>
    ''' Does the same conversion as ConvertFolderToPdf_Filtered, but for every message in the
    ''' folder. Messages are fetched by position from 1 up to the count ConnectImapFolder returns,
    ''' and intTotalFolderItems receives that count directly. It returns the CRLF-joined PDF paths
    ''' and appends to the same ByRef lists.
    ''' </summary>
    Public Function ConvertFolderToPdf(objImapConnector As cImapConnector, ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, strFolderOutputPdf As String, strFolderPath As String, strMailboxName As String, ByRef strSourceFiles As String, ByRef strAttachmentsToEmbed As String, ByRef intTotalFolderItems As Integer, ByRef strAttachmentsCount As String, ByRef strAllAttachmentsFolders As String, ByRef strPstOnePdfFilePath As String) As String
        If objGlobalSettings Is Nothing Then Exit Function
        Dim intTotalItems As Integer = 0
        Dim intItemCount As Integer = 0
        Dim strOutputFile As String = ""
        Dim strSourceFilesList As String = ""
        Dim strFolderOnePdfFile As String = ""
        Dim strOutputFileFromAttachments As String = ""
        Dim strTempFolder As String = ""
        Dim strTempImapFolder As String = ""
        Dim strItemSubject2 As String = ""
        Dim blnSaveAttachmentsToPdf As Boolean = False
        Dim strAttachmentsToEmbedDel As String = ""
        Dim blnAttachAttachmentsToEmail As Boolean = True
        Dim strMsgProgress As String = ""
        Dim strAttachmentsList As String = ""
        Dim strSubjectsList As String = ""
        Dim strOutputAttachmentFolder As String = ""
        Dim msgItem As GemBox.Email.MailMessage = Nothing
        Dim strMsgUid As String = ""
        Dim intAttachmentsCountPerItem As Integer = 0
        Dim NewFolderName As String = ""

        Dim strDefaultNameMail1 As String = ""
        Dim strDefaultNameMail2 As String = ""
        Dim strDefaultNameMail3 As String = ""
        Dim strDefaultNameMail4 As String = ""
        Dim strDefaultNameMail5 As String = ""
        Dim strDefaultNameSeparatorMail As String = ""
        Dim strDefaultNameSeparatorMail2 As String = ""
        Dim strDefaultNameSeparatorMail3 As String = ""
        Dim strDefaultNameSeparatorMail4 As String = ""
        Dim strDefaultNameMail As String = ""
        Dim strNewFolderPath As String = ""


        strAttachmentPrefix = ""


        On Error GoTo E_Handle
        ' The count returned for the open folder is both the loop bound and the total shown in
        ' progress messages.
        intTotalFolderItems = objImapConnector.ConnectImapFolder(strFolderPath)

        If intTotalFolderItems > 0 Then
            ' In folder-merge mode, the merged PDF name comes from the folder path and the single
            ' PDFs go to a temporary folder. Otherwise the single PDFs are written straight into
            ' strFolderOutputPdf.
            If blnMergeFolderToOnePdf Then
                NewFolderName = GetFolderNameFromPath(Replace(strFolderPath, "/", "_"))
                NewFolderName = GetValidWindowsFileNameReplaceWithUnderscore(NewFolderName)
                If NewFolderName <> "" Then
                    strFolderOnePdfFile = fncClearEndSlash(strFolderOutputPdf) & "\" & NewFolderName & ".pdf"
                    strNewFolderPath = fncClearEndSlash(GetWindowsTempPTPCFolder()) & "\" & GenerateRandomString(7)
                    If Not My.Computer.FileSystem.DirectoryExists(strNewFolderPath) Then
                        My.Computer.FileSystem.CreateDirectory(strNewFolderPath)
                    End If
                End If
            Else
                strNewFolderPath = strFolderOutputPdf
            End If
            strDefaultNameMail1 = ""
            strDefaultNameMail2 = ""
            strDefaultNameMail3 = ""
            strDefaultNameMail4 = ""
            strDefaultNameMail5 = ""
            strDefaultNameSeparatorMail = ""
            strDefaultNameSeparatorMail2 = ""
            strDefaultNameSeparatorMail3 = ""
            strDefaultNameSeparatorMail4 = ""
            strDefaultNameMail = ""
            Dim TotalAttachments As Integer = 0
            Dim ProcessedAttachments As Integer = 0

            ' Messages are addressed by their 1-based position in the opened folder.
            For intItemCount = 1 To intTotalFolderItems
                If BackgroundWorker1.CancellationPending = True Then
                    e.Cancel = True
                    Exit For
                Else
                    ' A Nothing result skips the message, but the release at the end of the pass
                    ' still runs.
                    msgItem = objImapConnector.GetImapMailMessage(intItemCount)
                    If msgItem IsNot Nothing Then

                        strDefaultNameMail1 = objGlobalSettings.strDefaultNameMail1
                        strDefaultNameMail2 = objGlobalSettings.strDefaultNameMail2
                        strDefaultNameMail3 = objGlobalSettings.strDefaultNameMail3
                        strDefaultNameMail4 = objGlobalSettings.strDefaultNameMail4
                        strDefaultNameMail5 = objGlobalSettings.strDefaultNameMail5
                        strDefaultNameSeparatorMail = objGlobalSettings.strDefaultNameSeparatorMail
                        strDefaultNameSeparatorMail2 = objGlobalSettings.strDefaultNameSeparatorMail2
                        strDefaultNameSeparatorMail3 = objGlobalSettings.strDefaultNameSeparatorMail3
                        strDefaultNameSeparatorMail4 = objGlobalSettings.strDefaultNameSeparatorMail4
                        ' With no first naming part configured, the Subject field is used in its
                        ' place.
                        If strDefaultNameMail1 = "" Then
                            strDefaultNameMail1 = "Subject"
                        End If
                        blnAttachAttachmentsToEmail = False
                        intAttachmentsCountPerItem = 0
                        strAttachmentsList = ""
                        strOutputFileFromAttachments = ""
                        strItemSubject2 = ""
                        strTempFolder = ""
                        strOutputFile = ""
                        strOutputAttachmentFolder = ""
                        strEmailSubjectFromAddin = ""
                        TotalAttachments = 0
                        strAttachmentPrefix = ""
                        strItemSubject2 = Replace(msgItem.Subject, "|", "")
                        strEmailSubjectFromAddin = strItemSubject2
                        strMsgProgress = intItemCount & " of " & intTotalFolderItems & " emails converted to PDF. Working on '" & strItemSubject2 & "'"
                        BackgroundWorker1.ReportProgress(intItemCount, New ControlWithText(strMsgProgress, intTotalFolderItems, ControlWithText.eStatusBar.eEmail, "", ""))
                        ' Same naming rule as in the filtered routine: one four-character trim if
                        ' the path exceeds 255 characters, .pdf added afterwards, then the
                        ' overwrite policy picks the final path, and the cleaned name becomes the
                        ' attachment prefix.
                        strDefaultNameMail = GetBatchDefaultNameForDocument(msgItem, strDefaultNameMail1, strDefaultNameMail2, strDefaultNameMail3, strDefaultNameMail4, strDefaultNameMail5, strDefaultNameSeparatorMail, strDefaultNameSeparatorMail2, strDefaultNameSeparatorMail3, strDefaultNameSeparatorMail4)
                        If strDefaultNameMail <> "" Then
                            strOutputFile = fncClearEndSlash(strNewFolderPath) & "\" & GetValidWindowsFileName(strDefaultNameMail)
                            If Len(strOutputFile) > 255 Then
                                strDefaultNameMail = Left(strDefaultNameMail, Len(strDefaultNameMail) - 4)
                                strOutputFile = fncClearEndSlash(strNewFolderPath) & "\" & GetValidWindowsFileName(strDefaultNameMail)
                            End If
                            strOutputFile = strOutputFile & ".pdf"

                            strOutputFile = GetFileNamePathAfterOverwritePolicy(strOutputFile)

                            strAttachmentPrefix = GetValidWindowsFileName(strDefaultNameMail)
                        End If

                        ' A failed conversion leaves no file, and the existence test below then
                        ' skips this message's attachment handling and list entries.
                        SaveToPdfFromMessage(msgItem, strOutputFile)

                        If My.Computer.FileSystem.FileExists(strOutputFile) Then
                            ProcessedAttachments += 1

                            ' Only AttachAttachmentToPdf skips saving attachments. Any saved
                            ' folder is recorded so a folder or mailbox merge can embed from it
                            ' and delete it later.
                            If Not intAttachmentType = enPDFExportMode.AttachAttachmentToPdf Then
                                blnAttachAttachmentsToEmail = True
                                strTempFolder = GetWindowsTempPTPCSubFolder()
                                TotalAttachments = SaveAttachmentsToFolder(msgItem.Attachments, strTempFolder, "")
                            Else
                                blnAttachAttachmentsToEmail = False
                            End If
                            If TotalAttachments > 0 Then
                                If strTempFolder <> "" Then
                                    If strAllAttachmentsFolders = "" Then
                                        strAllAttachmentsFolders = strTempFolder
                                    Else
                                        strAllAttachmentsFolders = strAllAttachmentsFolders & vbCrLf & strTempFolder
                                    End If
                                End If
                            End If
                            ' The combine-e-mail flag is raised only when no folder or mailbox
                            ' merge is active.
                            If intAttachmentType = enPDFExportMode.CombineEmailAndAttachmentsToOnePdf Then
                                If Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then
                                    blnSaveAttachmentsToPdf = True
                                End If
                            End If
                            ' Conversion of attachments to PDF happens for all modes except Embed
                            ' and ExtractSeparately. In merge runs no output folder is passed, and
                            ' the per-message count lines are not collected.
                            If Not intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf And Not intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately Then
                                If blnAttachAttachmentsToEmail Then
                                    If strTempFolder <> "" Then
                                        If Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then
                                            strOutputFileFromAttachments = AttachmentsToPDF(strOutputFile, strTempFolder, BackgroundWorker1, e, intItemCount, "", strAttachmentsList, False, intAttachmentsCountPerItem, strOutputAttachmentFolder)
                                        Else
                                            strOutputFileFromAttachments = AttachmentsToPDF(strOutputFile, strTempFolder, BackgroundWorker1, e, intItemCount, "", strAttachmentsList, True, intAttachmentsCountPerItem, "")
                                        End If
                                    End If
                                    ' The .PASSWORD marker is dropped so it is never treated as a
                                    ' file path.
                                    If strOutputFileFromAttachments = ".PASSWORD" Then
                                        strOutputFileFromAttachments = ""
                                    End If
                                    If blnSaveAttachmentsToPdf Then
                                        If strOutputFile <> "" Then
                                            If strTempFolder <> "" Then
                                                EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFile)
                                            End If
                                            strOutputFile = ProcessPasswordAction(strOutputFile, True, "")
                                        End If
                                    Else
                                        ' The e-mail PDF is post-processed here for
                                        ' AttachmentToPdf outside merges and for
                                        ' CombineAttachments. Unsupported attachments go into the
                                        ' e-mail PDF unless a combined attachments PDF exists.
                                        If (intAttachmentType = enPDFExportMode.AttachmentToPdf And Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf) Or intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Then
                                            If Not intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Or Not My.Computer.FileSystem.FileExists(strOutputFileFromAttachments) Then
                                                If strTempFolder <> "" Then
                                                    EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFile)
                                                End If
                                            End If
                                            strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                        End If
                                        ' With attachments ignored the e-mail PDF still gets the watermark, stamps and password.
                                        If intAttachmentType = enPDFExportMode.None And Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                        ' A combined attachments PDF, when present, takes the
                                        ' unsupported attachments and is post-processed
                                        ' separately.
                                        If intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Then
                                            If strOutputFileFromAttachments <> "" Then
                                                If My.Computer.FileSystem.FileExists(strOutputFileFromAttachments) Then
                                                    If strTempFolder <> "" Then
                                                        EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFileFromAttachments)
                                                    End If
                                                    strOutputFileFromAttachments = ProcessPasswordAction(strOutputFileFromAttachments, False, "")
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Without merging, each message adds an Attachments = line
                                    ' with its converted count.
                                    If Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then
                                        If strAttachmentsCount = "" Then
                                            strAttachmentsCount = "Attachments =" & intAttachmentsCountPerItem
                                        Else
                                            strAttachmentsCount = strAttachmentsCount & vbCrLf & "Attachments =" & intAttachmentsCountPerItem
                                        End If
                                    End If
                                Else
                                    ' Saving was skipped in this mode, so a standalone e-mail PDF
                                    ' only needs post-processing.
                                    If Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then
                                        strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                    End If
                                End If
                            Else
                                ' Embed: standalone PDFs get their attachments now; in merge runs
                                ' the paths wait in strAttachmentsToEmbed for the merged file.
                                If intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf Then
                                    If strOutputFile <> "" Then
                                        Dim strAttachmentsToEmbed2() As String
                                        Dim TotalAttachmentsForEmbedded As Integer = 0
                                        strAttachmentsToEmbed2 = GetAttachmentsInfo(strTempFolder, TotalAttachmentsForEmbedded)
                                        If Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then
                                            If TotalAttachmentsForEmbedded > 0 Then
                                                EmbedAttachmentToExistingPdfFile(strOutputFile, strAttachmentsToEmbed2)
                                            End If
                                            strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                        End If
                                        If TotalAttachmentsForEmbedded > 0 Then
                                            For Each ano In strAttachmentsToEmbed2
                                                If strAttachmentsCount = "" Then
                                                    strAttachmentsCount = "Email : " & strItemSubject2
                                                Else
                                                    strAttachmentsCount = strAttachmentsCount & vbCrLf & "Email : " & strItemSubject2
                                                End If
                                            Next
                                        End If
                                        If strAttachmentsToEmbed = "" Then
                                            strAttachmentsToEmbed = Join(strAttachmentsToEmbed2, vbCrLf)
                                        Else
                                            strAttachmentsToEmbed = strAttachmentsToEmbed & vbCrLf & Join(strAttachmentsToEmbed2, vbCrLf)
                                        End If
                                    End If
                                Else
                                    ' ExtractSeparately places files in one shared _Attachments
                                    ' folder per merged PDF, or per e-mail when not merging, and
                                    ' creates it only when there is something to copy.
                                    If intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately Then
                                        If strOutputFile <> "" Then
                                            Dim strAttachmentsToCopy() As String
                                            Dim AttachmentOutputFolder As String = ""
                                            AttachmentOutputFolder = ""
                                            If blnMergeFolderToOnePdf Or blnMergeMailboxToOnePdf Then
                                                Dim strNewFilePath As String = ""
                                                Dim FolderName As String = ""
                                                If blnMergeFolderToOnePdf Then
                                                    AttachmentOutputFolder = fncGetFolderPath(strFolderOnePdfFile)
                                                    FolderName = GetFileNameWithoutExtension(NewFolderName)
                                                ElseIf blnMergeMailboxToOnePdf Then
                                                    AttachmentOutputFolder = fncGetFolderPath(strPstOnePdfFilePath)
                                                    FolderName = GetFileNameWithoutExtension(strPstOnePdfFilePath)
                                                End If
                                                strNewFilePath = fncClearEndSlash(AttachmentOutputFolder) & "\" & FolderName
                                                strNewFilePath = GetTruncatedFullFolderPath(strNewFilePath, Len("_Attachments"))
                                                AttachmentOutputFolder = fncClearEndSlash(strNewFilePath) & "_Attachments"
                                            Else
                                                AttachmentOutputFolder = fncGetFolderPath(strOutputFile)
                                                If objGlobalSettings.intOutputToSubFolder <> 0 Then
                                                    Dim strNewFilePath As String = ""
                                                    Dim FolderName As String = ""
                                                    FolderName = GetFileNameWithoutExtension(GetFolderNameFromPath(strOutputFile))
                                                    strNewFilePath = fncClearEndSlash(AttachmentOutputFolder) & "\" & FolderName
                                                    strNewFilePath = GetTruncatedFullFolderPath(strNewFilePath, Len("_Attachments"))
                                                    AttachmentOutputFolder = fncClearEndSlash(strNewFilePath) & "_Attachments"
                                                    strOutputAttachmentFolder = AttachmentOutputFolder
                                                End If
                                            End If
                                            Dim TotalAttachmentsForCopied As Integer = 0
                                            strAttachmentsToCopy = GetAttachmentsInfo(strTempFolder, TotalAttachmentsForCopied)
                                            If TotalAttachmentsForCopied > 0 Then
                                                If Not My.Computer.FileSystem.DirectoryExists(AttachmentOutputFolder) Then
                                                    My.Computer.FileSystem.CreateDirectory(AttachmentOutputFolder)
                                                End If
                                                CopyAttachmentsToDestinationFolder(AttachmentOutputFolder, strAttachmentsToCopy, strAttachmentPrefix)
                                            End If
                                            If Not blnMergeFolderToOnePdf And Not blnMergeMailboxToOnePdf Then
                                                strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                            End If
                                        End If
                                    Else
                                        If strTempFolder <> "" Then
                                            EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFile)
                                        End If
                                    End If
                                End If
                            End If
                            ' The e-mail PDF path and the attachments output always enter the
                            ' returned list together, even when the second is empty; subjects and
                            ' attachment lists enter strSourceFiles in matching order.
                            If strSubjectsList = "" Then
                                strSubjectsList = strItemSubject2
                            Else
                                strSubjectsList = strSubjectsList & vbCrLf & strItemSubject2
                            End If
                            If strSourceFilesList = "" Then
                                strSourceFilesList = strOutputFile & vbCrLf & strOutputFileFromAttachments
                            Else
                                strSourceFilesList = strSourceFilesList & vbCrLf & strOutputFile & vbCrLf & strOutputFileFromAttachments
                            End If
                            If strSourceFiles = "" Then
                                strSourceFiles = strItemSubject2 & vbCrLf & strAttachmentsList
                            Else
                                strSourceFiles = strSourceFiles & vbCrLf & strItemSubject2 & vbCrLf & strAttachmentsList
                            End If
                            ' Temporary attachment folders survive when merging, because the merge
                            ' step after the loop embeds from them and deletes them.
                            If strFolderOnePdfFile = "" And Not blnMergeMailboxToOnePdf And Not blnMergeFolderToOnePdf Then
                                On Error Resume Next
                                If My.Computer.FileSystem.DirectoryExists(strTempFolder) Then
                                    My.Computer.FileSystem.DeleteDirectory(strTempFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                                End If
                                Err.Clear()
                            End If
                        End If
                    End If
                    ' Releasing on every pass means a later pass never sees the previous message.
                    ReleaseCOM(msgItem, True)
                    msgItem = Nothing
                End If
            Next

            ' The merged folder PDF is built from the collected paths and names. In Embed mode the
            ' attachments are then embedded and their temporary folders deleted; in other modes
            ' each folder's unsupported attachments are embedded before the folder is removed.
            If blnMergeFolderToOnePdf Then
                If strFolderOnePdfFile <> "" Then
                    Dim strPdfFile As String = ""
                    Dim strFileList As String = ""
                    Dim intEmailAtEnd As Integer = objGlobalSettings.intEmailAtEnd
                    ' Same request layout as elsewhere: paths, names, output, e-mail-at-end
                    ' setting, 0, and three empty fields.
                    strFileList = strSourceFilesList & "|" & strSourceFiles & "|" & strFolderOnePdfFile & "|" & intEmailAtEnd & "|0|||"
                    strPdfFile = PerformPDFMerger(strFileList, "")
                    If strPdfFile <> "" Then
                        If intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf Then
                            Dim AllAttachmentsToAddAfterPdfConvert() As String
                            AllAttachmentsToAddAfterPdfConvert = Split(strAttachmentsToEmbed, vbCrLf)
                            EmbedAttachmentToExistingPdfFile(strPdfFile, AllAttachmentsToAddAfterPdfConvert)
                            For Each strAllEmbedAttachmentFiles In AllAttachmentsToAddAfterPdfConvert
                                subDeleteTempParentFolder(strAllEmbedAttachmentFiles)
                            Next
                        Else
                            Dim mergedFileFolderName As Object
                            Dim FFPaths
                            FFPaths = Split(strAllAttachmentsFolders, vbCrLf)
                            For Each mergedFileFolderName In FFPaths
                                On Error Resume Next
                                If My.Computer.FileSystem.DirectoryExists(mergedFileFolderName) Then
                                    EmbedUnsupportedAttachmentsToPdf(mergedFileFolderName, strPdfFile)
                                    My.Computer.FileSystem.DeleteDirectory(mergedFileFolderName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                                End If
                                Err.Clear()
                            Next
                        End If
                    End If
                    If strPdfFile <> "" Then
                        strPdfFile = ProcessPasswordAction(strPdfFile, False, "")
                    End If
                End If
            End If
        End If
        ' The temporary folder of single PDFs is deleted once merging is finished, with errors
        ' ignored.
        If blnMergeFolderToOnePdf Then
            On Error Resume Next
            If My.Computer.FileSystem.DirectoryExists(strNewFolderPath) Then
                My.Computer.FileSystem.DeleteDirectory(strNewFolderPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If
            Err.Clear()
        End If
        Return strSourceFilesList
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ConvertFolderToPdf")
    End Function

    ''' <summary>
    ''' Converts the messages whose identifiers are the keys of colItems, all fetched from
    ''' objSelectedImapConnector. Each message follows the same attachment modes as the folder
    ''' routines, with blnMergeEmailsToOnePdf as the only merge switch. When that switch is set, the
    ''' single PDFs go to a temporary folder and are merged at the end into
    ''' strPdfDestinationFolder\strOnePdfName.pdf.
    ''' </summary>
    Public Sub ProcesEmailsToPdfs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        If objGlobalSettings Is Nothing Then Exit Sub
        Dim intTotalItems As Integer = 0
        Dim intItemCount As Integer = 0
        Dim strOutputFile As String = ""
        Dim strOnePdfList As String = ""
        Dim strOnePdfFile As String = ""
        Dim strTempFolder As String = ""
        Dim strItemSubject As String = ""
        Dim blnSaveAttachmentsToPdf As Boolean = False
        Dim strAttachmentsToEmbedDel As String = ""
        Dim blnSaveAllAttachmentsToPdf As Boolean = True
        Dim strOutputFileFromAttachments As String = ""
        Dim strProgress As String
        Dim TotalItemsInBasket As Integer = 0
        Dim strAttachmentsList As String = ""
        Dim strSourceFilesList As String = ""
        Dim strAttachmentsCount As String = ""
        Dim strAttachmentsToEmbed As String = ""
        Dim strSourceFiles As String = ""
        Dim strAllAttachmentsFolders As String = ""
        Dim strOutputAttachmentFolder As String = ""
        Dim msgItem As GemBox.Email.MailMessage = Nothing
        Dim intAttachmentsCountPerItem As Integer = 0
        Dim TotalAttachmentsCounted As Integer = 0
        Dim strOutputFolder As String = ""
        Dim strDefaultNameMail1 As String = ""
        Dim strDefaultNameMail2 As String = ""
        Dim strDefaultNameMail3 As String = ""
        Dim strDefaultNameMail4 As String = ""
        Dim strDefaultNameMail5 As String = ""
        Dim strDefaultNameSeparatorMail As String = ""
        Dim strDefaultNameSeparatorMail2 As String = ""
        Dim strDefaultNameSeparatorMail3 As String = ""
        Dim strDefaultNameSeparatorMail4 As String = ""
        Dim strDefaultNameMail As String = ""
        On Error GoTo E_Handle
        If blnMergeEmailsToOnePdf Then
            ' strOnePdfFile starts empty in this routine, so the merged file name is always built
            ' from strOnePdfName.
            If strOnePdfFile = "" Then
                strOnePdfFile = fncClearEndSlash(strPdfDestinationFolder) & "\" & strOnePdfName & ".pdf"
            Else
                strOnePdfName = GetFileNameWithoutExtension(fncGetFileName(strOnePdfFile))
            End If
            strOutputFolder = fncClearEndSlash(GetWindowsTempPTPCFolder()) & "\" & GenerateRandomString(7)
            If Not My.Computer.FileSystem.DirectoryExists(strOutputFolder) Then
                My.Computer.FileSystem.CreateDirectory(strOutputFolder)
            End If
        Else
            strOutputFolder = strPdfDestinationFolder
        End If
        ' An empty colItems means no loop and no merge.
        TotalItemsInBasket = colItems.Count
        If TotalItemsInBasket > 0 Then
            For Each strRecordHandler In colItems.Keys
                If BackgroundWorker1.CancellationPending = True Then
                    e.Cancel = True
                    Exit For
                Else
                    intItemCount = intItemCount + 1
                    ' A failed fetch is ignored. msgItem then stays Nothing, as the previous pass
                    ' left it, and the message is skipped. The handler is restored right
                    ' afterwards, which also undoes any Resume Next left over from the cleanup at
                    ' the end of the previous pass.
                    On Error Resume Next
                    msgItem = objSelectedImapConnector.GetImapMailMessage(strRecordHandler)
                    Err.Clear()
                    On Error GoTo E_Handle
                    If Not msgItem Is Nothing Then

                        strDefaultNameMail1 = objGlobalSettings.strDefaultNameMail1
                        strDefaultNameMail2 = objGlobalSettings.strDefaultNameMail2
                        strDefaultNameMail3 = objGlobalSettings.strDefaultNameMail3
                        strDefaultNameMail4 = objGlobalSettings.strDefaultNameMail4
                        strDefaultNameMail5 = objGlobalSettings.strDefaultNameMail5
                        strDefaultNameSeparatorMail = objGlobalSettings.strDefaultNameSeparatorMail
                        strDefaultNameSeparatorMail2 = objGlobalSettings.strDefaultNameSeparatorMail2
                        strDefaultNameSeparatorMail3 = objGlobalSettings.strDefaultNameSeparatorMail3
                        strDefaultNameSeparatorMail4 = objGlobalSettings.strDefaultNameSeparatorMail4
                        If strDefaultNameMail1 = "" Then
                            strDefaultNameMail1 = "Subject"
                        End If

                        blnSaveAllAttachmentsToPdf = False
                        intAttachmentsCountPerItem = 0
                        strAttachmentsList = ""
                        strItemSubject = ""
                        strTempFolder = ""
                        strOutputFile = ""
                        strOutputAttachmentFolder = ""
                        strEmailSubjectFromAddin = ""
                        strAttachmentPrefix = ""
                        strOutputFileFromAttachments = ""
                        strItemSubject = Replace(msgItem.Subject, "|", "")
                        strEmailSubjectFromAddin = strItemSubject
                        ' For the second of five items the progress text is Emails : 2 of 5, and
                        ' the subject goes in as the fourth argument.
                        strProgress = "Emails : " & intItemCount & " of " & TotalItemsInBasket
                        BackgroundWorker1.ReportProgress(intItemCount, New ControlWithText(strProgress, TotalItemsInBasket, ControlWithText.eStatusBar.eEmail, strItemSubject, ""))
                        strDefaultNameMail = GetBatchDefaultNameForDocument(msgItem, strDefaultNameMail1, strDefaultNameMail2, strDefaultNameMail3, strDefaultNameMail4, strDefaultNameMail5, strDefaultNameSeparatorMail, strDefaultNameSeparatorMail2, strDefaultNameSeparatorMail3, strDefaultNameSeparatorMail4)
                        If strDefaultNameMail <> "" Then
                            ' As in the folder routines, four characters are cut from the name
                            ' once if the path exceeds 255 characters, before the extension is
                            ' added.
                            strOutputFile = fncClearEndSlash(strOutputFolder) & "\" & GetValidWindowsFileName(strDefaultNameMail)
                            If Len(strOutputFile) > 255 Then
                                strDefaultNameMail = Left(strDefaultNameMail, Len(strDefaultNameMail) - 4)
                                strOutputFile = fncClearEndSlash(strOutputFolder) & "\" & GetValidWindowsFileName(strDefaultNameMail)
                            End If
                            strAttachmentPrefix = GetValidWindowsFileName(strDefaultNameMail)
                        End If

                        ' The e-mail's PDF gets its extension and a free name, as in the folder conversion.
                        If strOutputFile <> "" Then strOutputFile = GetFileNamePathAfterOverwritePolicy(strOutputFile & ".pdf")
                        SaveToPdfFromMessage(msgItem, strOutputFile)

                        ' Nothing below runs unless the e-mail PDF exists.
                        If My.Computer.FileSystem.FileExists(strOutputFile) Then
                            If Not intAttachmentType = enPDFExportMode.AttachAttachmentToPdf Then
                                blnSaveAllAttachmentsToPdf = True
                                strTempFolder = GetWindowsTempPTPCSubFolder()
                                TotalAttachmentsCounted = SaveAttachmentsToFolder(msgItem.Attachments, strTempFolder, "")
                            Else
                                blnSaveAllAttachmentsToPdf = False
                            End If
                            ' The empty-folder test matters here because TotalAttachmentsCounted
                            ' is not reset for each e-mail, so a count from an earlier item can
                            ' still be positive.
                            If TotalAttachmentsCounted > 0 Then
                                If strTempFolder <> "" Then
                                    If strAllAttachmentsFolders = "" Then
                                        strAllAttachmentsFolders = strTempFolder
                                    Else
                                        strAllAttachmentsFolders = strAllAttachmentsFolders & vbCrLf & strTempFolder
                                    End If
                                End If
                            End If
                            ' The combine-e-mail flag is raised only when e-mails are not being
                            ' merged and attachments were saved.
                            If intAttachmentType = enPDFExportMode.CombineEmailAndAttachmentsToOnePdf Then
                                If Not blnMergeEmailsToOnePdf Then
                                    If blnSaveAllAttachmentsToPdf Then
                                        blnSaveAttachmentsToPdf = True
                                    End If
                                End If
                            End If
                            ' Attachments are converted to PDF in all modes except Embed and
                            ' ExtractSeparately; merge runs pass True and no output folder.
                            If Not intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf And Not intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately Then
                                If blnSaveAllAttachmentsToPdf Then
                                    If strTempFolder <> "" Then
                                        If Not blnMergeEmailsToOnePdf Then
                                            strOutputFileFromAttachments = AttachmentsToPDF(strOutputFile, strTempFolder, BackgroundWorker1, e, intItemCount, "", strAttachmentsList, False, intAttachmentsCountPerItem, strOutputAttachmentFolder)
                                        Else
                                            strOutputFileFromAttachments = AttachmentsToPDF(strOutputFile, strTempFolder, BackgroundWorker1, e, intItemCount, "", strAttachmentsList, True, intAttachmentsCountPerItem, "")
                                        End If
                                    End If
                                    ' The .PASSWORD marker is removed before the result can reach
                                    ' the merge list.
                                    If strOutputFileFromAttachments = ".PASSWORD" Then
                                        strOutputFileFromAttachments = ""
                                    End If
                                    ' Combine-e-mail without a merge: unsupported attachments are
                                    ' embedded into the e-mail PDF, which is then post-processed
                                    ' with True.
                                    If blnSaveAttachmentsToPdf Then
                                        If strOutputFile <> "" Then
                                            If strTempFolder <> "" Then
                                                EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFile)
                                            End If
                                            strOutputFile = ProcessPasswordAction(strOutputFile, True, "")
                                        End If
                                    Else
                                        ' For AttachmentToPdf outside a merge, and for
                                        ' CombineAttachments, the e-mail PDF is post-processed
                                        ' here. It receives unsupported attachments unless a
                                        ' combined attachments file exists.
                                        If (intAttachmentType = enPDFExportMode.AttachmentToPdf And Not blnMergeEmailsToOnePdf) Or intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Then
                                            If Not intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Or Not My.Computer.FileSystem.FileExists(strOutputFileFromAttachments) Then
                                                If strTempFolder <> "" Then
                                                    EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFile)
                                                End If
                                            End If
                                            strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                        End If
                                        ' With attachments ignored the e-mail PDF still gets the watermark, stamps and password.
                                        If intAttachmentType = enPDFExportMode.None And Not blnMergeEmailsToOnePdf Then strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                        If intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Then
                                            If strOutputFileFromAttachments <> "" Then
                                                If My.Computer.FileSystem.FileExists(strOutputFileFromAttachments) Then
                                                    If strTempFolder <> "" Then
                                                        EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFileFromAttachments)
                                                    End If
                                                    strOutputFileFromAttachments = ProcessPasswordAction(strOutputFileFromAttachments, False, "")
                                                End If
                                            End If
                                        ElseIf intAttachmentType = enPDFExportMode.AttachmentToPdf And Not blnMergeEmailsToOnePdf Then
                                            ' In AttachmentToPdf mode the result may list several
                                            ' PDFs joined by CRLF. Each is post-processed and the
                                            ' list rebuilt from the returned paths; a single
                                            ' missing file clears the result.
                                            If InStr(strOutputFileFromAttachments, vbCrLf) > 0 Then
                                                Dim strFileUid As String = ""
                                                Dim varAllFiles() As String
                                                varAllFiles = Split(strOutputFileFromAttachments, vbCrLf)
                                                strOutputFileFromAttachments = ""
                                                For Each strFileUid In varAllFiles
                                                    strFileUid = ProcessPasswordAction(strFileUid, False, "")
                                                    If strOutputFileFromAttachments = "" Then
                                                        strOutputFileFromAttachments = strFileUid
                                                    Else
                                                        strOutputFileFromAttachments = strOutputFileFromAttachments & vbCrLf & strFileUid
                                                    End If
                                                Next
                                            Else
                                                If My.Computer.FileSystem.FileExists(strOutputFileFromAttachments) Then
                                                    strOutputFileFromAttachments = ProcessPasswordAction(strOutputFileFromAttachments, False, "")
                                                Else
                                                    strOutputFileFromAttachments = ""
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Count lines are kept only for unmerged runs.
                                    If Not blnMergeEmailsToOnePdf Then
                                        If strAttachmentsCount = "" Then
                                            strAttachmentsCount = "Attachments =" & intAttachmentsCountPerItem
                                        Else
                                            strAttachmentsCount = strAttachmentsCount & vbCrLf & "Attachments =" & intAttachmentsCountPerItem
                                        End If
                                    End If
                                Else
                                    If Not blnMergeEmailsToOnePdf Then
                                        strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                    End If
                                End If
                            Else
                                ' Embed mode: a standalone PDF gets its attachments at once and is
                                ' post-processed. In merge runs the paths wait in
                                ' strAttachmentsToEmbed, and one Email : line per attachment goes
                                ' to the count list.
                                If intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf Then
                                    If strOutputFile <> "" Then
                                        Dim strAttachmentsToEmbed2() As String
                                        Dim TotalAttachmentsForEmbedded As Integer = 0
                                        strAttachmentsToEmbed2 = GetAttachmentsInfo(strTempFolder, TotalAttachmentsForEmbedded)
                                        If Not blnMergeEmailsToOnePdf Then
                                            If TotalAttachmentsForEmbedded > 0 Then
                                                EmbedAttachmentToExistingPdfFile(strOutputFile, strAttachmentsToEmbed2)
                                            End If
                                            strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                        End If
                                        If TotalAttachmentsForEmbedded > 0 Then
                                            For Each ano In strAttachmentsToEmbed2
                                                If strAttachmentsCount = "" Then
                                                    strAttachmentsCount = "Email : " & strItemSubject
                                                Else
                                                    strAttachmentsCount = strAttachmentsCount & vbCrLf & "Email : " & strItemSubject
                                                End If
                                            Next
                                        End If
                                        If strAttachmentsToEmbed = "" Then
                                            strAttachmentsToEmbed = Join(strAttachmentsToEmbed2, vbCrLf)
                                        Else
                                            strAttachmentsToEmbed = strAttachmentsToEmbed & vbCrLf & Join(strAttachmentsToEmbed2, vbCrLf)
                                        End If
                                    End If
                                Else
                                    ' ExtractSeparately copies attachments with the e-mail's name
                                    ' as prefix. The folder is created only when there is at least
                                    ' one file.
                                    If intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately Then
                                        If strOutputFile <> "" Then
                                            Dim strAttachmentsToCopy() As String
                                            Dim AttachmentOutputFolder As String = ""
                                            AttachmentOutputFolder = ""
                                            ' When merging, all attachments share one folder
                                            ' beside the merged file, named strOnePdfName with
                                            ' _Attachments added and truncated to leave room for
                                            ' that suffix.
                                            If blnMergeEmailsToOnePdf Then
                                                Dim strNewFilePath As String = ""
                                                Dim FolderName As String = ""
                                                AttachmentOutputFolder = fncGetFolderPath(strOnePdfFile)
                                                FolderName = GetFileNameWithoutExtension(strOnePdfName)
                                                strNewFilePath = fncClearEndSlash(AttachmentOutputFolder) & "\" & FolderName
                                                strNewFilePath = GetTruncatedFullFolderPath(strNewFilePath, Len("_Attachments"))
                                                AttachmentOutputFolder = fncClearEndSlash(strNewFilePath) & "_Attachments"
                                            Else
                                                ' Unmerged: next to the e-mail PDF, or in a
                                                ' per-e-mail _Attachments folder when
                                                ' intOutputToSubFolder is non-zero.
                                                AttachmentOutputFolder = fncGetFolderPath(strOutputFile)
                                                If objGlobalSettings.intOutputToSubFolder <> 0 Then
                                                    Dim strNewFilePath As String = ""
                                                    Dim FolderName As String = ""
                                                    FolderName = GetFileNameWithoutExtension(GetFolderNameFromPath(strOutputFile))
                                                    strNewFilePath = fncClearEndSlash(AttachmentOutputFolder) & "\" & FolderName
                                                    strNewFilePath = GetTruncatedFullFolderPath(strNewFilePath, Len("_Attachments"))
                                                    AttachmentOutputFolder = fncClearEndSlash(strNewFilePath) & "_Attachments"
                                                    strOutputAttachmentFolder = AttachmentOutputFolder
                                                End If
                                            End If
                                            Dim TotalAttachmentsToCopied As Integer = 0
                                            strAttachmentsToCopy = GetAttachmentsInfo(strTempFolder, TotalAttachmentsToCopied)
                                            If TotalAttachmentsToCopied > 0 Then
                                                If Not My.Computer.FileSystem.DirectoryExists(AttachmentOutputFolder) Then
                                                    My.Computer.FileSystem.CreateDirectory(AttachmentOutputFolder)
                                                End If
                                                CopyAttachmentsToDestinationFolder(AttachmentOutputFolder, strAttachmentsToCopy, strAttachmentPrefix)
                                            End If
                                            If Not blnMergeEmailsToOnePdf Then
                                                strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                            End If
                                        End If
                                    Else
                                        If strTempFolder <> "" Then
                                            EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFile)
                                        End If
                                    End If
                                End If
                            End If
                            If strSourceFiles = "" Then
                                strSourceFiles = strItemSubject
                            Else
                                strSourceFiles = strSourceFiles & vbCrLf & strItemSubject
                            End If
                            ' For the merge, each e-mail adds its PDF and attachments output to
                            ' strOnePdfList, and its subject and attachment list to
                            ' strSourceFilesList, always as pairs, even when empty.
                            If blnMergeEmailsToOnePdf Then
                                If strOnePdfList = "" Then
                                    strOnePdfList = strOutputFile & vbCrLf & strOutputFileFromAttachments
                                Else
                                    strOnePdfList = strOnePdfList & vbCrLf & strOutputFile & vbCrLf & strOutputFileFromAttachments
                                End If
                                If strSourceFilesList = "" Then
                                    strSourceFilesList = strItemSubject & vbCrLf & strAttachmentsList
                                Else
                                    strSourceFilesList = strSourceFilesList & vbCrLf & strItemSubject & vbCrLf & strAttachmentsList
                                End If
                            End If
                            ' strOnePdfFile is set only in merge mode, so each temporary
                            ' attachment folder is deleted at once only when not merging.
                            If strOnePdfFile = "" Then
                                On Error Resume Next
                                If My.Computer.FileSystem.DirectoryExists(strTempFolder) Then
                                    My.Computer.FileSystem.DeleteDirectory(strTempFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                                End If
                                Err.Clear()
                            End If
                        End If
                    End If
                    ' Runs on every pass, including when the fetch failed, so msgItem is Nothing
                    ' at the start of the next pass.
                    ReleaseCOM(msgItem, True)
                    msgItem = Nothing
                End If
            Next
            ' The merge runs once after the loop. In Embed mode the collected attachments are
            ' embedded into the merged file; otherwise each temporary folder's unsupported
            ' attachments are embedded and the folder is deleted. The merged file is then
            ' post-processed.
            If blnMergeEmailsToOnePdf Then
                If strOnePdfFile <> "" Then
                    Dim strPdfFile As String = ""
                    Dim strFileList As String = ""
                    Dim intEmailAtEnd As Integer = objGlobalSettings.intEmailAtEnd
                    ' Field layout: PDF paths, names, output file, e-mail-at-end setting, 0, and
                    ' three empty fields, separated by |.
                    strFileList = strOnePdfList & "|" & strSourceFilesList & "|" & strOnePdfFile & "|" & intEmailAtEnd & "|0|||"
                    strPdfFile = PerformPDFMerger(strFileList, "")
                    If strPdfFile <> "" Then
                        If intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf Then
                            Dim AllAttachmentsToAddAfterPdfConvert() As String
                            AllAttachmentsToAddAfterPdfConvert = Split(strAttachmentsToEmbed, vbCrLf)
                            EmbedAttachmentToExistingPdfFile(strPdfFile, AllAttachmentsToAddAfterPdfConvert)
                        Else
                            Dim mergedFileFolderName As Object
                            Dim FFPaths
                            FFPaths = Split(strAllAttachmentsFolders, vbCrLf)
                            For Each mergedFileFolderName In FFPaths
                                On Error Resume Next
                                If My.Computer.FileSystem.DirectoryExists(mergedFileFolderName) Then
                                    EmbedUnsupportedAttachmentsToPdf(mergedFileFolderName, strPdfFile)
                                    My.Computer.FileSystem.DeleteDirectory(mergedFileFolderName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                                End If
                                Err.Clear()
                            Next
                        End If
                    End If
                    If strPdfFile <> "" Then
                        strPdfFile = ProcessPasswordAction(strPdfFile, False, "")
                    End If
                Else
                End If
            End If
        End If
        If blnMergeEmailsToOnePdf Then
            On Error Resume Next
            Err.Clear()
        End If

        Exit Sub
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcesEmailsToPdfs")
    End Sub

    ''' <summary>
    ''' Converts every basket entry in colBasketItems order. IMAP entries are fetched from their
    ''' account's connector by folder and UID and go through the same per-message steps as
    ''' ProcesEmailsToPdfs. Entries without an account are local files converted by
    ''' ConvertFileToPdf. With blnMergeEmailsToOnePdf, all results, e-mails and files alike, are
    ''' merged into strPdfDestinationFolder\strOnePdfName.pdf.
    ''' </summary>
    Public Sub ProcesBasketToPdf(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        If objGlobalSettings Is Nothing Then Exit Sub
        Dim intTotalItems As Integer = 0
        Dim intItemCount As Integer = 0
        Dim strOutputFile As String = ""
        Dim strOnePdfList As String = ""
        Dim strOnePdfFile As String = ""
        Dim strTempFolder As String = ""
        Dim strItemSubject As String = ""
        Dim blnSaveAttachmentsToPdf As Boolean = False
        Dim strAttachmentsToEmbedDel As String = ""
        Dim blnSaveAllAttachmentsToPdf As Boolean = True
        Dim strOutputFileFromAttachments As String = ""
        Dim strProgress As String
        Dim TotalItemsInBasket As Integer = 0
        Dim strAttachmentsList As String = ""
        Dim strSourceFilesList As String = ""
        Dim strAttachmentsCount As String = ""
        Dim strAttachmentsToEmbed As String = ""
        Dim strAllAttachmentsFolders As String = ""
        Dim strSourceFiles As String = ""
        Dim strOutputAttachmentFolder As String = ""
        Dim msgItem As GemBox.Email.MailMessage = Nothing
        Dim intAttachmentsCountPerItem As Integer = 0
        Dim TotalAttachmentsCounted As Integer = 0
        Dim strOutputFolder As String = ""
        Dim strDefaultNameMail1 As String = ""
        Dim strDefaultNameMail2 As String = ""
        Dim strDefaultNameMail3 As String = ""
        Dim strDefaultNameMail4 As String = ""
        Dim strDefaultNameMail5 As String = ""
        Dim strDefaultNameSeparatorMail As String = ""
        Dim strDefaultNameSeparatorMail2 As String = ""
        Dim strDefaultNameSeparatorMail3 As String = ""
        Dim strDefaultNameSeparatorMail4 As String = ""
        Dim strDefaultNameMail As String = ""
        On Error GoTo E_Handle

        ' strOnePdfFile starts empty, so in merge mode the merged name comes from strOnePdfName
        ' and the single PDFs go to a temporary folder with a random seven-character name.
        If blnMergeEmailsToOnePdf Then
            If strOnePdfFile = "" Then
                strOnePdfFile = fncClearEndSlash(strPdfDestinationFolder) & "\" & strOnePdfName & ".pdf"
            Else
                strOnePdfName = GetFileNameWithoutExtension(fncGetFileName(strOnePdfFile))
            End If
            strOutputFolder = fncClearEndSlash(GetWindowsTempPTPCFolder()) & "\" & GenerateRandomString(7)
            If Not My.Computer.FileSystem.DirectoryExists(strOutputFolder) Then
                My.Computer.FileSystem.CreateDirectory(strOutputFolder)
            End If
        Else
            strOutputFolder = strPdfDestinationFolder
        End If
        TotalItemsInBasket = colBasketItems.Count
        strAttachmentPrefix = ""
        If TotalItemsInBasket > 0 Then
            Dim objImapConnector As cImapConnector
            Dim objBasketItem As sBasketItem
            ' Entries are handled in the order the dictionary returns its values, and that order
            ' becomes the page order of a merged result.
            For Each strRecordHandler In colBasketItems.Values
                objBasketItem = strRecordHandler
                If BackgroundWorker1.CancellationPending = True Then
                    e.Cancel = True
                    Exit For
                Else
                    intItemCount = intItemCount + 1
                    ' An empty account marks a local-file entry, which is handled in the Else
                    ' branch further down.
                    If objBasketItem.ImapAccount <> "" Then
                        ' If the account has no connector, msgItem stays Nothing from the release
                        ' at the end of the previous pass, so the entry is skipped.
                        If objImapConnectors.ContainsKey(objBasketItem.ImapAccount) Then
                            objImapConnector = objImapConnectors.Item(objBasketItem.ImapAccount)
                            If Not objImapConnector Is Nothing Then
                                msgItem = objImapConnector.GetImapMailMessage(objBasketItem.ImapFolder, objBasketItem.UidOrFilePath)
                            End If
                        End If
                        ' Restores the handler, undoing any Resume Next left over from the
                        ' temporary-folder cleanup of an earlier entry.
                        On Error GoTo E_Handle
                        If Not msgItem Is Nothing Then

                            strDefaultNameMail1 = objGlobalSettings.strDefaultNameMail1
                            strDefaultNameMail2 = objGlobalSettings.strDefaultNameMail2
                            strDefaultNameMail3 = objGlobalSettings.strDefaultNameMail3
                            strDefaultNameMail4 = objGlobalSettings.strDefaultNameMail4
                            strDefaultNameMail5 = objGlobalSettings.strDefaultNameMail5
                            strDefaultNameSeparatorMail = objGlobalSettings.strDefaultNameSeparatorMail
                            strDefaultNameSeparatorMail2 = objGlobalSettings.strDefaultNameSeparatorMail2
                            strDefaultNameSeparatorMail3 = objGlobalSettings.strDefaultNameSeparatorMail3
                            strDefaultNameSeparatorMail4 = objGlobalSettings.strDefaultNameSeparatorMail4
                            If strDefaultNameMail1 = "" Then
                                strDefaultNameMail1 = "Subject"
                            End If

                            ' Per-entry state is cleared so paths, prefix and attachment results
                            ' from the previous e-mail cannot carry over.
                            blnSaveAllAttachmentsToPdf = False
                            intAttachmentsCountPerItem = 0
                            strAttachmentsList = ""
                            strItemSubject = ""
                            strTempFolder = ""
                            strOutputFile = ""
                            strOutputAttachmentFolder = ""
                            strEmailSubjectFromAddin = ""
                            strAttachmentPrefix = ""
                            strOutputFileFromAttachments = ""
                            strItemSubject = Replace(msgItem.Subject, "|", "")
                            strEmailSubjectFromAddin = strItemSubject
                            strProgress = "Emails : " & intItemCount & " of " & TotalItemsInBasket
                            BackgroundWorker1.ReportProgress(intItemCount, New ControlWithText(strProgress, TotalItemsInBasket, ControlWithText.eStatusBar.eEmail, strItemSubject, ""))
                            strDefaultNameMail = GetBatchDefaultNameForDocument(msgItem, strDefaultNameMail1, strDefaultNameMail2, strDefaultNameMail3, strDefaultNameMail4, strDefaultNameMail5, strDefaultNameSeparatorMail, strDefaultNameSeparatorMail2, strDefaultNameSeparatorMail3, strDefaultNameSeparatorMail4)
                            If strDefaultNameMail <> "" Then
                                ' Name rule as elsewhere: one four-character cut when the path
                                ' exceeds 255 characters, then .pdf and the overwrite policy are
                                ' applied.
                                strOutputFile = fncClearEndSlash(strOutputFolder) & "\" & GetValidWindowsFileName(strDefaultNameMail)
                                If Len(strOutputFile) > 255 Then
                                    strDefaultNameMail = Left(strDefaultNameMail, Len(strDefaultNameMail) - 4)
                                    strOutputFile = fncClearEndSlash(strOutputFolder) & "\" & GetValidWindowsFileName(strDefaultNameMail)
                                End If
                                strAttachmentPrefix = GetValidWindowsFileName(strDefaultNameMail)
                            End If

                            ' The e-mail's PDF gets its extension and a free name, as in the folder conversion.
                            If strOutputFile <> "" Then strOutputFile = GetFileNamePathAfterOverwritePolicy(strOutputFile & ".pdf")
                            SaveToPdfFromMessage(msgItem, strOutputFile)

                            If My.Computer.FileSystem.FileExists(strOutputFile) Then
                                ' Attachments are saved to a temporary subfolder unless the mode
                                ' is AttachAttachmentToPdf, and recorded for the merge when any
                                ' were saved.
                                If Not intAttachmentType = enPDFExportMode.AttachAttachmentToPdf Then
                                    blnSaveAllAttachmentsToPdf = True
                                    strTempFolder = GetWindowsTempPTPCSubFolder()
                                    TotalAttachmentsCounted = SaveAttachmentsToFolder(msgItem.Attachments, strTempFolder, "")
                                Else
                                    blnSaveAllAttachmentsToPdf = False
                                End If
                                If TotalAttachmentsCounted > 0 Then
                                    If strTempFolder <> "" Then
                                        If strAllAttachmentsFolders = "" Then
                                            strAllAttachmentsFolders = strTempFolder
                                        Else
                                            strAllAttachmentsFolders = strAllAttachmentsFolders & vbCrLf & strTempFolder
                                        End If
                                    End If
                                End If
                                If intAttachmentType = enPDFExportMode.CombineEmailAndAttachmentsToOnePdf Then
                                    If Not blnMergeEmailsToOnePdf Then
                                        If blnSaveAllAttachmentsToPdf Then
                                            blnSaveAttachmentsToPdf = True
                                        End If
                                    End If
                                End If
                                ' Attachment conversion covers every mode except Embed and
                                ' ExtractSeparately, and the .PASSWORD marker is discarded
                                ' afterwards.
                                If Not intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf And Not intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately Then
                                    If blnSaveAllAttachmentsToPdf Then
                                        If strTempFolder <> "" Then
                                            If Not blnMergeEmailsToOnePdf Then
                                                strOutputFileFromAttachments = AttachmentsToPDF(strOutputFile, strTempFolder, BackgroundWorker1, e, intItemCount, "", strAttachmentsList, False, intAttachmentsCountPerItem, strOutputAttachmentFolder)
                                            Else
                                                strOutputFileFromAttachments = AttachmentsToPDF(strOutputFile, strTempFolder, BackgroundWorker1, e, intItemCount, "", strAttachmentsList, True, intAttachmentsCountPerItem, "")
                                            End If
                                        End If
                                        If strOutputFileFromAttachments = ".PASSWORD" Then
                                            strOutputFileFromAttachments = ""
                                        End If
                                        If blnSaveAttachmentsToPdf Then
                                            If strOutputFile <> "" Then
                                                If strTempFolder <> "" Then
                                                    EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFile)
                                                End If
                                                strOutputFile = ProcessPasswordAction(strOutputFile, True, "")
                                            End If
                                        Else
                                            ' The e-mail PDF is post-processed for AttachmentToPdf
                                            ' outside merges and for CombineAttachments, after
                                            ' receiving unsupported attachments unless a combined
                                            ' attachments file exists.
                                            If (intAttachmentType = enPDFExportMode.AttachmentToPdf And Not blnMergeEmailsToOnePdf) Or intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Then
                                                If Not intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Or Not My.Computer.FileSystem.FileExists(strOutputFileFromAttachments) Then
                                                    If strTempFolder <> "" Then
                                                        EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFile)
                                                    End If
                                                End If
                                                strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                            End If
                                            ' With attachments ignored the e-mail PDF still gets the watermark, stamps and password.
                                            If intAttachmentType = enPDFExportMode.None And Not blnMergeEmailsToOnePdf Then strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                            If intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf Then
                                                If strOutputFileFromAttachments <> "" Then
                                                    If My.Computer.FileSystem.FileExists(strOutputFileFromAttachments) Then
                                                        If strTempFolder <> "" Then
                                                            EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFileFromAttachments)
                                                        End If
                                                        strOutputFileFromAttachments = ProcessPasswordAction(strOutputFileFromAttachments, False, "")
                                                    End If
                                                End If
                                            ElseIf intAttachmentType = enPDFExportMode.AttachmentToPdf And Not blnMergeEmailsToOnePdf Then
                                                ' Several attachment PDFs arrive as CRLF-joined
                                                ' paths; each is post-processed and the list rebuilt
                                                ' in order.
                                                If InStr(strOutputFileFromAttachments, vbCrLf) > 0 Then
                                                    Dim strFileUid As String = ""
                                                    Dim varAllFiles() As String
                                                    varAllFiles = Split(strOutputFileFromAttachments, vbCrLf)
                                                    strOutputFileFromAttachments = ""
                                                    For Each strFileUid In varAllFiles
                                                        strFileUid = ProcessPasswordAction(strFileUid, False, "")
                                                        If strOutputFileFromAttachments = "" Then
                                                            strOutputFileFromAttachments = strFileUid
                                                        Else
                                                            strOutputFileFromAttachments = strOutputFileFromAttachments & vbCrLf & strFileUid
                                                        End If
                                                    Next
                                                Else
                                                    If My.Computer.FileSystem.FileExists(strOutputFileFromAttachments) Then
                                                        strOutputFileFromAttachments = ProcessPasswordAction(strOutputFileFromAttachments, False, "")
                                                    Else
                                                        strOutputFileFromAttachments = ""
                                                    End If
                                                End If
                                            End If
                                        End If
                                        If Not blnMergeEmailsToOnePdf Then
                                            If strAttachmentsCount = "" Then
                                                strAttachmentsCount = "Attachments =" & intAttachmentsCountPerItem
                                            Else
                                                strAttachmentsCount = strAttachmentsCount & vbCrLf & "Attachments =" & intAttachmentsCountPerItem
                                            End If
                                        End If
                                    Else
                                        If Not blnMergeEmailsToOnePdf Then
                                            strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                        End If
                                    End If
                                Else
                                    ' Embed mode embeds directly into a standalone PDF, or defers
                                    ' to the merged file by appending the paths to
                                    ' strAttachmentsToEmbed.
                                    If intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf Then
                                        If strOutputFile <> "" Then
                                            Dim strAttachmentsToEmbed2() As String
                                            Dim TotalAttachmentsForEmbedded As Integer = 0
                                            strAttachmentsToEmbed2 = GetAttachmentsInfo(strTempFolder, TotalAttachmentsForEmbedded)
                                            If Not blnMergeEmailsToOnePdf Then
                                                If TotalAttachmentsForEmbedded > 0 Then
                                                    EmbedAttachmentToExistingPdfFile(strOutputFile, strAttachmentsToEmbed2)
                                                End If
                                                strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                            End If
                                            If TotalAttachmentsForEmbedded > 0 Then
                                                For Each ano In strAttachmentsToEmbed2
                                                    If strAttachmentsCount = "" Then
                                                        strAttachmentsCount = "Email : " & strItemSubject
                                                    Else
                                                        strAttachmentsCount = strAttachmentsCount & vbCrLf & "Email : " & strItemSubject
                                                    End If
                                                Next
                                            End If
                                            If strAttachmentsToEmbed = "" Then
                                                strAttachmentsToEmbed = Join(strAttachmentsToEmbed2, vbCrLf)
                                            Else
                                                strAttachmentsToEmbed = strAttachmentsToEmbed & vbCrLf & Join(strAttachmentsToEmbed2, vbCrLf)
                                            End If
                                        End If
                                    Else
                                        If intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately Then
                                            If strOutputFile <> "" Then
                                                Dim strAttachmentsToCopy() As String
                                                Dim AttachmentOutputFolder As String = ""
                                                AttachmentOutputFolder = ""
                                                ' In merge runs, extracted attachments share one
                                                ' folder named after the merged file with
                                                ' _Attachments added.
                                                If blnMergeEmailsToOnePdf Then
                                                    Dim strNewFilePath As String = ""
                                                    Dim FolderName As String = ""
                                                    AttachmentOutputFolder = fncGetFolderPath(strOnePdfFile)
                                                    FolderName = GetFileNameWithoutExtension(strOnePdfName)
                                                    strNewFilePath = fncClearEndSlash(AttachmentOutputFolder) & "\" & FolderName
                                                    strNewFilePath = GetTruncatedFullFolderPath(strNewFilePath, Len("_Attachments"))
                                                    AttachmentOutputFolder = fncClearEndSlash(strNewFilePath) & "_Attachments"
                                                Else
                                                    AttachmentOutputFolder = fncGetFolderPath(strOutputFile)
                                                    If objGlobalSettings.intOutputToSubFolder <> 0 Then
                                                        Dim strNewFilePath As String = ""
                                                        Dim FolderName As String = ""
                                                        FolderName = GetFileNameWithoutExtension(GetFolderNameFromPath(strOutputFile))
                                                        strNewFilePath = fncClearEndSlash(AttachmentOutputFolder) & "\" & FolderName
                                                        strNewFilePath = GetTruncatedFullFolderPath(strNewFilePath, Len("_Attachments"))
                                                        AttachmentOutputFolder = fncClearEndSlash(strNewFilePath) & "_Attachments"
                                                        strOutputAttachmentFolder = AttachmentOutputFolder
                                                    End If
                                                End If
                                                Dim TotalAttachmentsToCopied As Integer = 0
                                                strAttachmentsToCopy = GetAttachmentsInfo(strTempFolder, TotalAttachmentsToCopied)
                                                If TotalAttachmentsToCopied > 0 Then
                                                    If Not My.Computer.FileSystem.DirectoryExists(AttachmentOutputFolder) Then
                                                        My.Computer.FileSystem.CreateDirectory(AttachmentOutputFolder)
                                                    End If
                                                    CopyAttachmentsToDestinationFolder(AttachmentOutputFolder, strAttachmentsToCopy, strAttachmentPrefix)
                                                End If
                                                If Not blnMergeEmailsToOnePdf Then
                                                    strOutputFile = ProcessPasswordAction(strOutputFile, False, "")
                                                End If
                                            End If
                                        Else
                                            If strTempFolder <> "" Then
                                                EmbedUnsupportedAttachmentsToPdf(strTempFolder, strOutputFile)
                                            End If
                                        End If
                                    End If
                                End If
                                ' Unlike ProcesEmailsToPdfs, an empty attachments result adds no
                                ' entry to the path list, and an empty attachment list adds
                                ' nothing after the subject in the names list.
                                If blnMergeEmailsToOnePdf Then
                                    If strOutputFileFromAttachments <> "" Then
                                        If strOnePdfList = "" Then
                                            strOnePdfList = strOutputFile & vbCrLf & strOutputFileFromAttachments
                                        Else
                                            strOnePdfList = strOnePdfList & vbCrLf & strOutputFile & vbCrLf & strOutputFileFromAttachments
                                        End If
                                    Else
                                        If strOnePdfList = "" Then
                                            strOnePdfList = strOutputFile
                                        Else
                                            strOnePdfList = strOnePdfList & vbCrLf & strOutputFile
                                        End If
                                    End If
                                    If strAttachmentsList <> "" Then
                                        If strSourceFilesList = "" Then
                                            strSourceFilesList = strItemSubject & vbCrLf & strAttachmentsList
                                        Else
                                            strSourceFilesList = strSourceFilesList & vbCrLf & strItemSubject & vbCrLf & strAttachmentsList
                                        End If
                                    Else
                                        If strSourceFilesList = "" Then
                                            strSourceFilesList = strItemSubject
                                        Else
                                            strSourceFilesList = strSourceFilesList & vbCrLf & strItemSubject
                                        End If
                                    End If
                                End If
                                'end attachments
                                If strOnePdfFile = "" Then
                                    ' Temporary attachment folders are deleted here only for
                                    ' unmerged runs, because strOnePdfFile is empty then; merge
                                    ' runs delete them after merging.
                                    On Error Resume Next
                                    If My.Computer.FileSystem.DirectoryExists(strTempFolder) Then
                                        My.Computer.FileSystem.DeleteDirectory(strTempFolder, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                                    End If
                                    Err.Clear()
                                End If
                            End If
                        End If
                        ReleaseCOM(msgItem, True)
                        msgItem = Nothing
                    Else
                        ' Here UidOrFilePath is a local file path. The file is converted to the
                        ' output folder plus its base name plus .pdf, and ConvertFileToPdf's
                        ' return value becomes the path. A missing file is skipped without a
                        ' message.
                        If My.Computer.FileSystem.FileExists(objBasketItem.UidOrFilePath) Then
                            Dim StrOnlyFileNameToAddToEmail As String = ""
                            strProgress = "Emails : " & intItemCount & " of " & TotalItemsInBasket
                            BackgroundWorker1.ReportProgress(intItemCount, New ControlWithText(strProgress, TotalItemsInBasket, ControlWithText.eStatusBar.eEmail, strItemSubject, ""))
                            ' The file name with its extension is the entry this file gets in the
                            ' merge names list.
                            StrOnlyFileNameToAddToEmail = fncGetFileName(objBasketItem.UidOrFilePath)
                            strOutputFile = fncClearEndSlash(strOutputFolder) & "\" & GetFileNameWithoutExtension(objBasketItem.UidOrFilePath) & ".pdf"
                            strOutputFile = ConvertFileToPdf(objBasketItem.UidOrFilePath, strOutputFile)
                            If blnMergeEmailsToOnePdf Then
                                If strOnePdfList = "" Then
                                    strOnePdfList = strOutputFile
                                Else
                                    strOnePdfList = strOnePdfList & vbCrLf & strOutputFile
                                End If
                                If strSourceFilesList = "" Then
                                    strSourceFilesList = StrOnlyFileNameToAddToEmail
                                Else
                                    strSourceFilesList = strSourceFilesList & vbCrLf & StrOnlyFileNameToAddToEmail
                                End If
                            End If
                        End If

                    End If
                End If
            Next
            ' The merge request is built and handled as in ProcesEmailsToPdfs, then the merged
            ' file is post-processed.
            If blnMergeEmailsToOnePdf Then
                If strOnePdfFile <> "" Then
                    Dim strPdfFile As String = ""
                    Dim strFileList As String = ""
                    Dim intEmailAtEnd As Integer = objGlobalSettings.intEmailAtEnd
                    strFileList = strOnePdfList & "|" & strSourceFilesList & "|" & strOnePdfFile & "|" & intEmailAtEnd & "|0|||"
                    strPdfFile = PerformPDFMerger(strFileList, "")
                    If strPdfFile <> "" Then
                        If intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf Then
                            Dim AllAttachmentsToAddAfterPdfConvert() As String
                            AllAttachmentsToAddAfterPdfConvert = Split(strAttachmentsToEmbed, vbCrLf)
                            EmbedAttachmentToExistingPdfFile(strPdfFile, AllAttachmentsToAddAfterPdfConvert)
                        Else
                            Dim mergedFileFolderName As Object
                            Dim FFPaths
                            FFPaths = Split(strAllAttachmentsFolders, vbCrLf)
                            For Each mergedFileFolderName In FFPaths
                                On Error Resume Next
                                If My.Computer.FileSystem.DirectoryExists(mergedFileFolderName) Then
                                    EmbedUnsupportedAttachmentsToPdf(mergedFileFolderName, strPdfFile)
                                    My.Computer.FileSystem.DeleteDirectory(mergedFileFolderName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                                End If
                                Err.Clear()
                            Next
                        End If
                    End If
                    If strPdfFile <> "" Then
                        strPdfFile = ProcessPasswordAction(strPdfFile, False, "")
                    End If
                Else
                End If
            End If
        End If
        If blnMergeEmailsToOnePdf Then
            On Error Resume Next
            Err.Clear()
        End If
        Exit Sub
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcesBasketToPdf")
    End Sub

    ''' <summary>
    ''' Resolves the selected watermark, security and Bates profile names to profile objects from
    ''' objGlobalSettings, falling back to new default objects. It then stores in
    ''' blnPasswordOrWatermarkAction whether a watermark or a password is in effect. Run it after
    ''' the settings are loaded, so the dictionaries exist.
    ''' </summary>
    Public Sub InitializeWatermarkSecurity()
        On Error GoTo E_Handle
        Dim strOutputFile As String = ""
        PDFWatermark = New cWatermark
        If Trim(selectedWatermark) <> "" Then
            ' The watermark name is used as stored, while the security and Bates names are trimmed
            ' first; the dictionary keys must match those forms exactly.
            If objGlobalSettings.Watermarks.dicList.ContainsKey(selectedWatermark) Then
                PDFWatermark = objGlobalSettings.Watermarks.dicList.Item(selectedWatermark)
            End If
        End If
        PDFSecurity = New cSecurity
        If Trim(selectedSecurity) <> "" Then
            If objGlobalSettings.Securitys.dicList.ContainsKey(Trim(selectedSecurity)) Then
                PDFSecurity = objGlobalSettings.Securitys.dicList.Item(Trim(selectedSecurity))
            End If
        End If

        PDFBates = New cBate
        If Trim(selectedBates) <> "" Then
            If objGlobalSettings.Bates.dicList.ContainsKey(Trim(selectedBates)) Then
                PDFBates = objGlobalSettings.Bates.dicList.Item(Trim(selectedBates))
            End If
        End If
        ' The flag is computed after all three profiles are chosen, because it reads the chosen
        ' watermark. The Bates profile does not take part in it.
        blnPasswordOrWatermarkAction = IsPasswordProtectOrWatermarkRequired()
        Exit Sub
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.InitializeWatermarkSecurity")
    End Sub

    ''' <summary>
    ''' Returns True when a watermark is set or, failing that, when IsPasswordApplied reports a
    ''' password; the password check runs only if no watermark is found. The local flag shadows the
    ''' module-level one of the same name, so only the return value reaches
    ''' InitializeWatermarkSecurity.
    ''' </summary>
    Private Function IsPasswordProtectOrWatermarkRequired() As Boolean
        On Error GoTo E_Handle
        Dim blnPasswordOrWatermarkAction As Boolean = False
        blnPasswordOrWatermarkAction = IsWatermarkApplied()
        If blnPasswordOrWatermarkAction = False Then
            blnPasswordOrWatermarkAction = IsPasswordApplied()
        End If
        Return blnPasswordOrWatermarkAction
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.IsPasswordProtectOrWatermarkRequired")
    End Function

    ''' <summary>
    ''' Returns True for an image watermark with a non-empty path, or for a text watermark whose
    ''' lines, joined by CRLF and trimmed of spaces, are not empty. The single line DRAFT, for
    ''' example, gives True, while a single line of spaces gives False. Any other type, or an error,
    ''' returns False. It reads PDFWatermark, so InitializeWatermarkSecurity must have set that
    ''' first.
    ''' </summary>
    Public Function IsWatermarkApplied() As Boolean
        On Error GoTo E_Handle
        If PDFWatermark.WatermarkType = enWatermarkType.Image Then
            If PDFWatermark.WatermarkImagePath <> "" Then
                Return True
            End If
        End If
        If PDFWatermark.WatermarkType = enWatermarkType.Text Then
            If Not PDFWatermark.watermarkText Is Nothing Then
                Dim strWatermarkText As String
                ' Trim removes spaces only, not the line breaks used to join the lines.
                strWatermarkText = Trim(String.Join(vbCrLf, PDFWatermark.watermarkText))
                If strWatermarkText <> "" Then
                    Return True
                End If
            End If
        End If
        Exit Function
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.IsWatermarkApplied")
    End Function

    ''' <summary>
    ''' Creates the settings dialog, passes intTab to it and shows it modally; the routine returns
    ''' once the dialog is closed.
    ''' </summary>
    Public Sub subShowSettings(intTab As Integer)
        On Error GoTo E_Handle
        Dim frmSettings As New fSettings
        frmSettings.intTab = intTab
        frmSettings.ShowDialog()
        frmSettings = Nothing
        Exit Sub
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.subShowSettings")
    End Sub

    Public Sub OpenHelpPDFFile()
        On Error GoTo E_Handle
        Dim strPath As String = ""
        ' The manual is expected directly in the application folder. If it is missing, nothing is
        ' opened and no message is shown.
        strPath = fncClearEndSlash(GetAppFolderPath) & "\GmailToPdfManual.pdf"
        If My.Computer.FileSystem.FileExists(strPath) Then
            ExecuteShell(strPath)
        End If
        Exit Sub
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.cmdHelpTopics.Click")
    End Sub

    ''' <summary>
    ''' Sets the start and end dates of enFilterData for a named period relative to Now and returns
    ''' a label with the period name and its dates in short date format. Custom takes both dates
    ''' from the filter form's pickers, and On takes only the start date. Both of those return an
    ''' empty label, as does an unknown name, which also leaves the dates unchanged.
    ''' </summary>
    Public Function GetTimePeriod(TimePeriod As String, fFilters As frmFilters) As String
        On Error GoTo E_Handle
        Dim TimePeriodVal As String = ""

        Select Case TimePeriod
            Case "Today"
                ' Today and Yesterday keep the current time of day in both dates, while the
                ' DateSerial cases below produce midnight.
                enFilterData.dteStartDate = Now()
                enFilterData.dteEndDate = Now()
                TimePeriodVal = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & "]"
            Case "Yesterday"
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -1, Now())
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now())
                TimePeriodVal = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & "]"
            Case "Last 7 Days"
                ' The range runs from seven days back to yesterday, so today itself is not
                ' included.
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, Now())
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now())
                TimePeriodVal = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"
            Case "This Week"
                ' Weekday counts Sunday as 1. On a Wednesday it returns 4, so the start moves back
                ' 3 days to Sunday and the end forward 3 days to Saturday; both keep the current
                ' time of day.
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, 0 - (Weekday(Now(), vbSunday) - 1), Now())
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now(), vbSunday), Now())
                TimePeriodVal = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"
            Case "Last Week"
                ' The current Sunday-to-Saturday week is computed first, and both ends are then
                ' moved back seven days.
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, 0 - (Weekday(Now(), vbSunday) - 1), Now())
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now(), vbSunday), Now())
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, enFilterData.dteStartDate)
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, -7, enFilterData.dteEndDate)
                TimePeriodVal = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"

            Case "This Month"
                ' This month runs from midnight on its first day up to the present moment.
                enFilterData.dteStartDate = DateSerial(DateAndTime.Year(Now), DateAndTime.Month(Now), 1)
                enFilterData.dteEndDate = Now()
                TimePeriodVal = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"

            Case "Last Month"
                ' DateAdd carries the year over, so in the first month of a year the start falls
                ' in the last month of the previous year. The end day comes from TotalDays for
                ' that month number.
                enFilterData.dteStartDate = DateSerial(DateAndTime.Year(Now), DateAndTime.Month(Now), 1)
                enFilterData.dteStartDate = DateAdd(DateInterval.Month, -1, enFilterData.dteStartDate)
                enFilterData.dteEndDate = DateSerial(DateAndTime.Year(enFilterData.dteStartDate), DateAndTime.Month(enFilterData.dteStartDate), TotalDays(DateAndTime.Month(enFilterData.dteStartDate)))
                TimePeriodVal = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"

            Case "This Year"
                ' The year runs from midnight on its first day up to now.
                enFilterData.dteStartDate = DateSerial(DateAndTime.Year(Now), 1, 1)
                enFilterData.dteEndDate = Now()
                TimePeriodVal = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"

            Case "Last Year"
                ' Last Year covers the whole previous calendar year, with both ends at midnight.
                enFilterData.dteStartDate = DateSerial(DateAndTime.Year(Now) - 1, 1, 1)
                enFilterData.dteEndDate = DateSerial(DateAndTime.Year(Now) - 1, 12, 31)
                TimePeriodVal = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"

            Case "Custom"
                ' Custom copies both picker values as they are, and its label stays empty.
                enFilterData.dteStartDate = fFilters.dtStart.Value
                enFilterData.dteEndDate = fFilters.dtEnd.Value
            Case "On"
                ' On sets only the start date; the end date keeps its earlier value.
                enFilterData.dteStartDate = fFilters.dtStart.Value

        End Select
        Return TimePeriodVal
E_Handle:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.GetTimePeriod")
    End Function
End Module
