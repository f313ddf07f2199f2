' Converts Outlook PST folders or selected messages into mbox files, and renders single .msg files
' into PDF or other document files, using GemBox.Email and GemBox.Document. ProcessPstToMboxs
' walks the PST-to-folders map, builds a unique mbox path for each folder and hands the folder to
' ConvertRdoFolderToMboxs. That routine exports each IPM.Note item to a temporary .msg file, loads
' it as a MailMessage and saves the collected messages as one mbox. ProcesEmailsToMboxs does the
' same for the item map, writing a single output file. SaveToPdfFromMsg and SaveEmailBodyToFile
' build a document from an HTML header table (LoadHeaders) followed by the body (LoadBody).
' Module-level state such as colFoldersCollection, colPSTs, objRdoSessionCollection, colItems,
' strCurrentPstPath, strOutputMboxFile and strPdfDestinationFolder is read here and must be
' populated before these routines run.
Imports System.ComponentModel
Imports System.IO
Imports GemBox
Imports GemBox.Email

Partial Public Module mMain

    ''' <summary>
    ''' Flattens a MAPI folder path into one file name by removing every double backslash, turning
    ''' each remaining backslash into a hyphen, and then passing the result through
    ''' GetValidWindowsFileName. Example: "\\Mail.pst\Inbox\Work" becomes "Mail.pst-Inbox-Work"
    ''' before the validity pass. If an error reaches the handler, the function returns its default
    ''' value, Nothing.
    ''' </summary>
    Public Function GetMboxNameFromMailFolderPath(strRawMapiFolderPath As String) As String

10:     On Error GoTo Err_Handler

20:     Dim strMailFolderPath As String

        ' Order matters here: the leading double backslash must go before single backslashes
        ' become hyphens, or the name would start with two hyphens.
        strMailFolderPath = strRawMapiFolderPath
30:     strMailFolderPath = Replace(strMailFolderPath, "\\", "")
40:     strMailFolderPath = Replace(strMailFolderPath, "\", "-")

50:     strMailFolderPath = mFileHandling.GetValidWindowsFileName(strMailFolderPath)

60:     GetMboxNameFromMailFolderPath = strMailFolderPath

        ' Leaves before the handler label so that a successful call never falls into error
        ' reporting.
        Exit Function

' Erl() returns the last numeric line label reached, so the report points to one of the labels 10
' to 80 in this function.
Err_Handler:
80:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.GetMboxNameFromMailFolderPath")
    End Function

    ''' <summary>
    ''' Runs on the BackgroundWorker thread. The outer loop visits each PST path in
    ''' colFoldersCollection, whose value is a dictionary mapping raw MAPI folder paths to folder
    ''' tags. Cancellation is checked before each PST, before each folder and after each folder
    ''' conversion. The SQL filter goes unchanged to every folder, and an empty string means no
    ''' restriction.
    ''' </summary>
    Public Sub ProcessPstToMboxs(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, Optional SQL As String = "")

10:     On Error GoTo Err_Handler

20:     Dim strRawMapiFolderPath As String
        Dim strPstFolderTag As String
30:     Dim strPstFileName As String = ""
40:     Dim strMailFolderName As String = ""
50:     Dim strPstStoreId As String = ""
60:     Dim strMboxFile As String = ""
70:     Dim strMboxFolderName As String = ""
80:     Dim strMailFolderPath As String = ""
90:     Dim strProcessingText As String = ""
100:    Dim intFolderCount As Integer = 0

230:    Dim strProgressText As String = ""
240:    Dim strPstFilePath As String = ""

280:    Dim strProgressLabel As String = ""
290:    Dim intTotal As Integer = 0

300:    Dim dicFoldersCollection2 As Dictionary(Of String, String) = Nothing
310:    Dim intPstCounter As Integer = 0
320:    For Each strPstFilePath In colFoldersCollection.Keys

330:        If BackgroundWorker1.CancellationPending Then
340:            e.Cancel = True
350:            Exit For
            End If

370:        intPstCounter = intPstCounter + 1
380:        strProgressLabel = "(" & intPstCounter & " of " & colFoldersCollection.Count & ") Processing " & fncGetFileName(strPstFilePath) & " ..."

390:        dicFoldersCollection2 = colFoldersCollection(strPstFilePath)
400:        intFolderCount = 0
410:        intTotal = 0
420:        For Each strRawMapiFolderPath In dicFoldersCollection2.Keys

430:            intTotal = dicFoldersCollection2.Count

440:            If BackgroundWorker1.CancellationPending Then
450:                e.Cancel = True
460:                Exit For
                End If

480:            intFolderCount = intFolderCount + 1

490:            strPstFolderTag = dicFoldersCollection2(strRawMapiFolderPath)

500:            strMailFolderName = GetPstFolderNameFromTag(strPstFolderTag)
510:            strPstStoreId = GetPstFolderStoreIDFromTag(strPstFolderTag)

520:            strPstFileName = colPSTs(strPstFilePath)
530:            strMboxFolderName = Replace(strPstFileName, ".pst", "")

540:            strMailFolderPath = Replace(strRawMapiFolderPath, "\\" & strMboxFolderName & "\", "\\" & strPstFileName & "\")

                ' Worked example: if colPSTs maps this PST to "Mail.pst", the folder name becomes
                ' "Mail" and "\\Mail\Inbox" becomes "\\Mail.pst\Inbox", which gives
                ' "Mail.pst-Inbox.mbox" in the destination folder. The path is then cut to 250
                ' characters and made unique, so an existing mbox is never overwritten.
                strMboxFile = fncClearEndSlash(strPdfDestinationFolder) & "\" & mMain.GetMboxNameFromMailFolderPath(strMailFolderPath) & ".mbox"
180:            strMboxFile = GetFileName250characters(strMboxFile)
190:            strMboxFile = GetFileNamePathWithoutOverwriting(strMboxFile)

560:            strProcessingText = intFolderCount & " of " & intTotal & " folders. Working on " & strRawMapiFolderPath
570:            BackgroundWorker1.ReportProgress(intFolderCount, New mFileHandling.ControlWithText(strProcessingText, intTotal, mFileHandling.ControlWithText.eStatusBar.eFolder, strProgressLabel, ""))

630:            Call ConvertRdoFolderToMboxs(SQL, BackgroundWorker1, e, strMboxFile, strRawMapiFolderPath, strPstFilePath)

640:            If BackgroundWorker1.CancellationPending Then
                    ' This exits only the folder loop; the PST loop's own check at its top then
                    ' sets e.Cancel and stops.
                    Exit For
                End If

            Next

        Next

690:    Exit Sub

' After the error is reported the sub ends, so the remaining folders and PSTs of this run are not
' visited.
Err_Handler:
700:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessPstToMboxs")
    End Sub

    Public Sub ConvertRdoFolderToMboxs(SQL As String, ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, MboxFileName As String, strPstFolderPath As String, strPstFilePath As String)

10:     Dim intTotalCounter As Integer = 0
20:     Dim strItemSubject As String = ""
30:     Dim strItemsDescription As String = ""

40:     Dim objRdoItem As Object = Nothing
50:     Dim objRdoFolder As Object = Nothing
60:     Dim objRdoItems As Object = Nothing

70:     Dim strProgressText As String = ""
80:     Dim intTotalMessages As Integer = 0
90:     Dim colTempFiles As New Collection

100:    On Error GoTo Err_Handler

110:    objRdoSession = objRdoSessionCollection(strPstFilePath)

120:    objRdoFolder = objRdoSession.GetFolderFromPath(strPstFolderPath)

130:    If Not objRdoFolder Is Nothing Then

140:        If objRdoFolder.DefaultItemType = 0 Then

150:            If SQL <> "" Then

160:                objRdoItems = objRdoFolder.Items.Restrict(SQL)

                Else

180:                objRdoItems = objRdoFolder.Items

                End If

200:            intTotalMessages = objRdoItems.Count

210:            If intTotalMessages > 0 Then

220:                Dim strInputMessageEntryID As String = ""
230:                Dim strInputMessageSubject As String = ""
240:                Dim strMsgFullPath As String = ""
250:                Dim strPdfOutputPath As String = ""
260:                Dim strMboxTmpFile As String = ""
270:                Dim strWinTempFolder As String = ""
280:                Dim strEmailStatusBar As String = ""
290:                Dim strFromToDisplay As String = ""
300:                Dim strMsgFileName As String = ""
310:                Dim strOutputFolder As String = ""
320:                Dim strItemClass As String = ""

                    'Create a new collection.
330:                Dim messages As New MailMessageCollection
340:                Dim message As MailMessage = Nothing

350:                For Each objRdoItem In objRdoItems

360:                    If BackgroundWorker1.CancellationPending Then
370:                        e.Cancel = True
380:                        Exit For
                        Else
400:                        On Error GoTo Err_Handler

410:                        intTotalCounter = intTotalCounter + 1

420:                        If Not objRdoItem Is Nothing Then
430:                            strItemClass = objRdoItem.MessageClass
440:                            If InStr(UCase(strItemClass), "IPM.NOTE") > 0 Then
450:                                strItemSubject = objRdoItem.Subject
460:                                strItemsDescription = intTotalCounter & " of " & intTotalMessages & " emails converted to MBOX. Working on '" & strItemSubject & "'"
470:                                BackgroundWorker1.ReportProgress(intTotalCounter, New mFileHandling.ControlWithText(strItemsDescription, intTotalMessages, mFileHandling.ControlWithText.eStatusBar.eEmail, "", ""))
480:                                Dim strTmpMsgFile As String = ""
490:                                strTmpMsgFile = GetTempFile(GenerateRandomString(8) & ".msg")
530:                                objRdoItem.SaveAs(strTmpMsgFile, 3)
500:                                If My.Computer.FileSystem.FileExists(strTmpMsgFile) Then
                                        'Add this file to our collection of temp files (so we can delete them later)
510:                                    colTempFiles.Add(strTmpMsgFile)
                                    End If

540:                                On Error Resume Next

550:                                message = MailMessage.Load(strTmpMsgFile)

560:                                If Not message Is Nothing Then
570:                                    messages.Add(message)
                                    End If

                                End If

                            End If

610:                        Call mRedemption.ReleaseCOM(objRdoItem, True)
620:                        objRdoItem = Nothing

                        End If
                    Next

650:                If messages.Count > 0 Then
660:                    messages.Save(MboxFileName)
                    End If

680:                messages = Nothing

690:                Call ReleaseCOM(objRdoItems, True)
700:                objRdoItems = Nothing

710:                If colTempFiles.Count > 0 Then

720:                    For Each TempFile As String In colTempFiles

                            ' Once set, Resume Next stays in force for the rest of the sub, so
                            ' deletion failures and the COM releases that follow do not jump to
                            ' the handler.
                            On Error Resume Next
                            ' Each path here was added only after FileExists confirmed that the
                            ' .msg had been written.
                            Call mFileHandling.DeleteFileIOWithoutConfirmation(TempFile)
730:                        Call Err.Clear()

                        Next

750:                    colTempFiles.Clear()

                    End If

770:                colTempFiles = Nothing

                End If

            End If

        End If

810:    Call mRedemption.ReleaseCOM(objRdoFolder, True)

820:    objRdoFolder = Nothing
830:    objRdoItems = Nothing

840:    Exit Sub

' Reports the error together with the failing label and this routine's name.
Err_Handler:
850:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ConvertRdoFolderToMboxs")
    End Sub

    ''' <summary>
    ''' Performs the same conversion for the individually selected items in colItems, whose key is
    ''' the entry ID and whose value is passed as the second argument of GetMessageFromID. All
    ''' matching messages go into the single file strOutputMboxFile. The session is replaced only
    ''' when objRdoSessionCollection contains strCurrentPstPath; otherwise whatever objRdoSession
    ''' already holds is used. If an item cannot be resolved, the error is cleared and objRDOItem
    ''' stays Nothing, because it is reset at label 560, so that item is skipped. The progress count
    ''' still includes it.
    ''' </summary>
    Public Sub ProcesEmailsToMboxs(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)

10:     Dim strProcessingText As String = ""
20:     Dim strProgressLabel As String
30:     Dim intEmailCount As Integer = 0
40:     Dim intTotalCounter As Integer

50:     Dim strInputMessageSubject As String = ""

60:     Dim objRDOItem As Object = Nothing

80:     Dim colTempFiles As New Collection

90:     On Error GoTo Err_Handler

100:    intEmailCount = colItems.Count

110:    If intEmailCount > 0 Then

120:        Dim strInputMessageEntryID As String = ""
130:        Dim strMsgFullPath As String = ""
140:        Dim strItemClass As String = ""

150:        If objRdoSessionCollection.Contains(strCurrentPstPath) Then

160:            objRdoSession = objRdoSessionCollection(strCurrentPstPath)

            End If

            'Create a new collection.
220:        Dim messages As MailMessageCollection = New MailMessageCollection()
230:        Dim message As MailMessage = Nothing

240:        For Each strItemKey As String In colItems.Keys

250:            If BackgroundWorker1.CancellationPending Then
260:                e.Cancel = True
270:                Exit For
                Else

290:                intTotalCounter = intTotalCounter + 1

300:                strMsgFullPath = colItems(strItemKey)

310:                On Error Resume Next
320:                objRDOItem = objRdoSession.GetMessageFromID(strItemKey, strMsgFullPath)

330:                Call Err.Clear()
340:                On Error GoTo Err_Handler

350:                If Not objRDOItem Is Nothing Then
360:                    strItemClass = objRDOItem.MessageClass
370:                    If InStr(UCase(strItemClass), "IPM.NOTE") > 0 Then
380:                        strInputMessageSubject = objRDOItem.Subject
390:                        strProgressLabel = "Emails : " & intTotalCounter & " of " & intEmailCount
400:                        BackgroundWorker1.ReportProgress(intTotalCounter, New mFileHandling.ControlWithText(strProgressLabel, intEmailCount, mFileHandling.ControlWithText.eStatusBar.eEmail, "Converting to MBOX files ...", strInputMessageSubject))
410:                        Dim strMsgTmpFile As String = ""
420:                        strMsgTmpFile = GetTempFile(GenerateRandomString(8) & ".msg")
430:                        objRDOItem.SaveAs(strMsgTmpFile, 3)

440:                        If My.Computer.FileSystem.FileExists(strMsgTmpFile) Then
450:                            colTempFiles.Add(strMsgTmpFile)
                            End If

470:                        On Error Resume Next

480:                        message = MailMessage.Load(strMsgTmpFile)

490:                        If Not message Is Nothing Then
500:                            messages.Add(message)
                            End If

520:                        Call Err.Clear()

                        End If

                    End If

550:                Call mRedemption.ReleaseCOM(objRDOItem, True)
560:                objRDOItem = Nothing

                End If

            Next strItemKey

590:        If messages.Count > 0 Then
600:            messages.Save(strOutputMboxFile)
            End If

620:        messages = Nothing

            'Session should logoff when all PST are closed in Close()

630:        If colTempFiles.Count > 0 Then

640:            For Each TempFile As String In colTempFiles

                    ' Deletion failures are ignored so that one locked temp file does not stop the
                    ' cleanup of the others.
                    On Error Resume Next
                    ' Err.Clear at label 650 discards any failure from this call before the next
                    ' file.
                    Call mFileHandling.DeleteFileIOWithoutConfirmation(TempFile)
650:                Call Err.Clear()

                Next

                colTempFiles.Clear()

            End If

            ' The temp-file list is dropped only after every listed file has been attempted.
            colTempFiles = Nothing

        End If

690:    Exit Sub

' Messages are saved only after the loop, so an error that reaches this handler during the loop
' means no mbox is written for this run.
Err_Handler:
700:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToMboxs")
    End Sub

    ''' <summary>
    ''' Single-message variant: it loads one .msg file, writes an mbox holding just that message to
    ''' MboxFile, and then deletes the temp .msg. The deletion comes after the save, so the .msg
    ''' stays on disk if the load or the save raises an error.
    ''' </summary>
    Public Sub SaveToMboxFromMsgFile(TmpMsgFile As String, MboxFile As String)

10:     On Error GoTo Err_Handler

30:     Dim message As MailMessage = Nothing

40:     message = MailMessage.Load(TmpMsgFile)

        ' If the load gives Nothing, the save is skipped, but the temp file is still removed
        ' below.
        If Not message Is Nothing Then
20:         Dim messages As MailMessageCollection = New MailMessageCollection()
50:         messages.Add(message)
60:         messages.Save(MboxFile)
70:         messages = Nothing
        End If

80:     message = Nothing
90:     If My.Computer.FileSystem.FileExists(TmpMsgFile) Then
            ' Resume Next here keeps a failed deletion from reaching the handler after the mbox
            ' has already been saved.
            On Error Resume Next
            ' Err.Clear at label 100 then resets the error state, so the failure is not seen
            ' later.
            Call DeleteFileIOWithoutConfirmation(TmpMsgFile)
100:        Call Err.Clear()

        End If

120:    Exit Sub

' Reports the error with the failing label and this routine's name.
Err_Handler:
130:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.SaveToMboxFromMsgFile")
    End Sub

    ''' <summary>
    ''' Appends the header table and then the body to a new DocumentModel, and saves it to PdfFile.
    ''' GemBox.Document chooses the output format from the file extension. The save has to happen
    ''' before the attachment step, because attachments are embedded into the PDF already on disk.
    ''' Attachments are first extracted to a temp subfolder, which is removed afterwards whether or
    ''' not any were saved. The temp .msg is deleted only when the load produced a message, and a
    ''' missing input file makes the sub return silently.
    ''' </summary>
    Public Sub SaveToPdfFromMsg(TmpMsgFile As String, PdfFile As String)

10:     On Error GoTo Err_Handler

20:     If Not My.Computer.FileSystem.FileExists(TmpMsgFile) Then Exit Sub

30:     Dim message As MailMessage = Nothing
40:     message = MailMessage.Load(TmpMsgFile)
50:     If Not message Is Nothing Then

60:         Dim document = New GemBox.Document.DocumentModel()

70:         Call mMain.LoadHeaders(message, document)
            'END Build header

            'Process email body
80:         Call mMain.LoadBody(message, document)
            'END Process email body

            'Save email to pdf
90:         document.Save(PdfFile)
            'END Save email to pdf

100:        document = Nothing

            'Process attachments
110:        If mMain.GetAttachmentsCount(message) > 0 Then
120:            Dim strWinTempFolder As String = ""
130:            strWinTempFolder = GetWindowsTempPTPCSubFolder()

140:            If mMain.SaveAttachmentsToFolder(message.Attachments, strWinTempFolder) > 0 Then
150:                Call mMain.EmbedAttachmentsFromFolderToPdf(strWinTempFolder, PdfFile)
                End If

170:            If My.Computer.FileSystem.DirectoryExists(strWinTempFolder) Then
180:                On Error Resume Next
190:                Call DeleteFolderRobust(strWinTempFolder)
200:                Call Err.Clear()
                End If

            End If
            'END Process attachments

230:        If My.Computer.FileSystem.FileExists(TmpMsgFile) Then
240:            Call mFileHandling.DeleteFileIOWithoutConfirmation(TmpMsgFile)
            End If


        End If

270:    message = Nothing

280:    Exit Sub

' Reports the error with the failing label and the routine name given in the call.
Err_Handler:
290:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.SaveMboxFromOutlookItem")
    End Sub

    ''' <summary>
    ''' Works like SaveToPdfFromMsg without the attachment step. It writes the header table and body
    ''' to OutputFile in the format implied by its extension, then deletes the temp .msg.
    ''' </summary>
    Public Sub SaveEmailBodyToFile(TmpMsgFile As String, OutputFile As String)

10:     On Error GoTo Err_Handler

20:     If Not My.Computer.FileSystem.FileExists(TmpMsgFile) Then Exit Sub

30:     Dim message As MailMessage = Nothing
40:     message = MailMessage.Load(TmpMsgFile)
50:     If Not message Is Nothing Then

60:         Dim document = New GemBox.Document.DocumentModel()

70:         Call mMain.LoadHeaders(message, document)
            'END Build header

            'Process email body
80:         Call mMain.LoadBody(message, document)
            'END Process email body

            'Save email to output file
90:         document.Save(OutputFile)
            'END Save email to output file

100:        document = Nothing

110:        If My.Computer.FileSystem.FileExists(TmpMsgFile) Then
                ' The temp file is removed only after the document has been saved successfully; an
                ' earlier error jumps to the handler and leaves it in place.
                Call mFileHandling.DeleteFileIOWithoutConfirmation(TmpMsgFile)
            End If


        End If

150:    message = Nothing

160:    Exit Sub

' Reports the error with the failing label and this routine's name.
Err_Handler:
170:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.SaveEmailBodyToFile")
    End Sub

    ''' <summary>
    ''' Appends the body at Content.End, so it must run after LoadHeaders for the header table to
    ''' come first. When HTML exists, GetEmbeddedBodyHtml supplies it with its embedded resources;
    ''' otherwise the plain-text body is loaded as text.
    ''' </summary>
    Sub LoadBody(ByVal message As MailMessage, ByVal document As GemBox.Document.DocumentModel)

10:     On Error GoTo Err_Handler

        ' For details, see https://github.com/GemBoxLtd/GemBox.Document_Examples_VB

        ' Convert HTML message body into PDF document.
20:     If Not String.IsNullOrEmpty(message.BodyHtml) Then
30:         document.Content.End.LoadText(message.GetEmbeddedBodyHtml(), GemBox.Document.LoadOptions.HtmlDefault)
        Else
50:         document.Content.End.LoadText(message.BodyText, GemBox.Document.LoadOptions.TxtDefault)
        End If

70:     Exit Sub

' Reports the error with the failing label and the routine name given in the call.
Err_Handler:
80:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.LoadBody")
    End Sub

    ''' <summary>
    ''' Uses only the first From entry and returns an empty string when there is none. The three
    ''' listed angle-bracketed addresses are removed from the text, leaving only the rest of that
    ''' sender's display. With blnHtml set, each "&lt;" becomes " &amp;lt;" (with a leading space)
    ''' and each "&gt;" becomes "&amp;gt;", so the address shows as text inside the HTML header. If
    ''' an error reaches the handler, the function returns Nothing.
    ''' </summary>
    Public Function GetFromOfMessage(message As MailMessage, Optional blnHtml As Boolean = False) As String

10:     On Error GoTo Err_Handler

20:     Dim strFrom As String = ""
30:     If message.From.Count > 0 Then
40:         strFrom = message.From.Item(0).ToString
50:         strFrom = strFrom.Replace("<nobody@nowhere.invalid>", "")
60:         strFrom = strFrom.Replace("<nobody1@nowhere.invalid>", "")
70:         strFrom = strFrom.Replace("<nobody2@nowhere.invalid>", "")
80:         If blnHtml Then
90:             strFrom = strFrom.Replace("<", " &lt;").Replace(">", "&gt;")
            End If
        End If
120:    Return strFrom

' Reports the error with the failing label and the routine name given in the call.
Err_Handler:
140:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBox.GetFromOfMessage")
    End Function

    ''' <summary>
    ''' Formats the sent time in local time as weekday name, unpadded day, abbreviated month,
    ''' four-digit year and a 12-hour clock with an AM/PM marker. Names follow the current culture,
    ''' and ToLocalTime treats a value of unspecified Kind as UTC.
    ''' </summary>
    Private Function GetDateSent(myDate As Date)
        Return myDate.ToLocalTime.ToString("dddd, d MMM yyyy hh:mm tt")
    End Function

    ''' <summary>
    ''' Builds the header block as HTML through String.Format. The CSS braces are doubled so that
    ''' Format does not read them as placeholders. Placeholders {3} and {4} sit straight after the
    ''' To row, so the CC and BCC helpers must return complete table rows or an empty string, and
    ''' {6} follows the Subject row. The block is loaded at Content.End, which is why it is called
    ''' before LoadBody.
    ''' </summary>
    Private Sub LoadHeaders(ByVal message As MailMessage, ByVal document As GemBox.Document.DocumentModel)

10:     On Error GoTo Err_Handler

        ' Fill the table with rows and cells.

        'Add CC list
20:     Dim headers As String = String.Format("
            <style>
              * {{ font-size: 12px; font-family: Calibri; }}
              th {{ text-align: left; padding-right: 24px; }}
            </style>
            <table>
              <tr><th style=""vertical-align:top;"">From:</th><td style=""vertical-align:top;"">{0}</td></tr>
              <tr><th style=""vertical-align:top;"">Sent:</th><td style=""vertical-align:top;"">{1}</td></tr>
              <tr><th style=""vertical-align:top;"">To:</th><td style=""vertical-align:top;"">{2}</td></tr>{3}{4}
              <tr><th style=""vertical-align:top;"">Subject:</th><td style=""vertical-align:top;"">{5}</td></tr>
              {6}
            </table><hr>",
                GetFromOfMessage(message, True),
                GetDateSent(message.Date),
                GetToOfMessage(message),
                GetCCOfMessage(message),
                GetBCCOfMessage(message),
                message.Subject,
                GetAttachmentNames(message.Attachments)
                )

30:     document.Content.End.LoadText(headers, GemBox.Document.LoadOptions.HtmlDefault)


40:     Exit Sub

' Reports the error with the failing label and this routine's name.
Err_Handler:
50:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.LoadHeaders")
    End Sub

End Module
