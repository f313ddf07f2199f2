' Renders message recipients and attachment names into HTML table rows for a header block, saves
' or counts a message's file attachments, and embeds files from a folder into an existing PDF.
' ProcessPstToPdfs drives the batch: it walks every selected PST file and folder held in the
' module-level colFoldersCollection, reports progress through the BackgroundWorker, and hands each
' folder to ConvertRdoFolderToPdfs. That method saves each supported item as a temporary .msg and
' passes it to SaveToPdfFromMsg. Cancellation is checked before each PST, folder and item, and
' after each folder returns. Every method routes failures to subGlobalErrorHandler and then ends,
' so a failed function returns its type's default value.
Imports System.IO
Imports GemBox.Email
Imports GemBox.Pdf
Imports GemBox.Document
Imports System.Security

Partial Public Module mMain
    Public Function GetBCCOfMessage(message As MailMessage) As String
10:     On Error GoTo GetBCCOfMessage_Error
20:     Dim strBcc As String = ""
30:     If message.Bcc.Count > 0 Then
40:         For Each mlgAddress As MailAddress In message.Bcc
50:             If strBcc = "" Then
60:                 strBcc = mlgAddress.ToString.Replace("<", "&lt;").Replace(">", "&gt;")
70:             Else
80:                 strBcc = strBcc & "; " & mlgAddress.ToString.Replace("<", "&lt;").Replace(">", "&gt;")
90:             End If
100:        Next
110:    End If
120:    If strBcc <> "" Then
130:        strBcc = "<tr><th style=""vertical-align:top;"">BCC:</th><td style=""vertical-align:top;"">" & strBcc & "</td></tr>"
140:    End If
150:    Return strBcc
' Reached only on an error; after the handler the function ends without a Return, so the caller
' receives Nothing instead of a row.
GetBCCOfMessage_Error:
170:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBox.GetBCCOfMessage")
    End Function

    ''' <summary>
    ''' Built the same way as the BCC row, from the CC list under a "CC:" header; for two addresses
    ''' the cell reads "a; b".
    ''' </summary>
    Public Function GetCCOfMessage(message As MailMessage) As String
10:     On Error GoTo GetCCOfMessage_Error
20:     Dim strCc As String = ""
30:     If message.Cc.Count > 0 Then
40:         For Each mlgAddress As MailAddress In message.Cc
50:             If strCc = "" Then
60:                 strCc = mlgAddress.ToString.Replace("<", "&lt;").Replace(">", "&gt;")
70:             Else
80:                 strCc = strCc & "; " & mlgAddress.ToString.Replace("<", "&lt;").Replace(">", "&gt;")
90:             End If
100:        Next
110:    End If
120:    If strCc <> "" Then
130:        strCc = "<tr><th style=""vertical-align:top;"">CC:</th><td style=""vertical-align:top;"">" & strCc & "</td></tr>"
140:    End If
150:    Return strCc
GetCCOfMessage_Error:
170:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBox.GetCCOfMessage")
    End Function

    ''' <summary>
    ''' Unlike the CC and BCC helpers, returns only the escaped, "; "-joined address text with no
    ''' table row around it, so the caller must supply the To header and cell markup itself.
    ''' </summary>
    Public Function GetToOfMessage(message As MailMessage) As String
10:     On Error GoTo GetToOfMessage_Error
20:     Dim strTo As String = ""
30:     If message.To.Count > 0 Then
40:         For Each mlgAddress As MailAddress In message.To
50:             If strTo = "" Then
60:                 strTo = mlgAddress.ToString.Replace("<", "&lt;").Replace(">", "&gt;")
70:             Else
80:                 strTo = strTo & "; " & mlgAddress.ToString.Replace("<", "&lt;").Replace(">", "&gt;")
90:             End If
100:        Next
110:    End If
120:    Return strTo
GetToOfMessage_Error:
140:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBox.GetToOfMessage")
    End Function

    ''' <summary>
    ''' Lists only parts whose disposition is Attachment, so inline parts are left out; names are
    ''' joined with ", " and wrapped in an "Attachments:" row. A Nothing collection yields Nothing,
    ''' and one holding only inline parts yields an empty string; neither adds a row.
    ''' </summary>
    Private Function GetAttachmentNames(Attachments As AttachmentCollection) As String
10:     On Error GoTo GetAttachmentNames_Error
20:     If Attachments Is Nothing Then Exit Function
30:     Dim sAttachments As String = ""
40:     If Attachments.Count > 0 Then
50:         For Each objAttachment As Attachment In Attachments.Where(Function(a) a.DispositionType = GemBox.Email.Mime.ContentDispositionType.Attachment)
60:             If sAttachments = "" Then
70:                 sAttachments = objAttachment.FileName
80:             Else
90:                 sAttachments = sAttachments & ", " & objAttachment.FileName
100:            End If
110:        Next
120:    End If
130:    If sAttachments <> "" Then
140:        sAttachments = "<tr><th style=""vertical-align:top;"">Attachments:</th><td style=""vertical-align:top;"">" & sAttachments & "</td></tr>"
150:    End If
160:    Return sAttachments
GetAttachmentNames_Error:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBox.GetAttachmentNames")
    End Function

    ''' <summary>
    ''' Writes each attachment-disposition part into OutputFolder under a Windows-safe version of
    ''' its file name and returns how many target paths exist afterwards. The folder's trailing
    ''' slash is stripped before a single backslash is added, so "C:\Out\" and "C:\Out" give the
    ''' same path. Two attachments whose cleaned names match map to the same path, and each of them
    ''' is counted.
    ''' </summary>
    Private Function SaveAttachmentsToFolder(attachments As AttachmentCollection, OutputFolder As String) As Integer
10:     On Error GoTo SaveAttachmentsToFolder_Error
20:     Dim strNewPath As String = ""
30:     Dim totalSaved As Integer = 0
40:     Dim AttachmentNameToSave As String = ""
50:     For Each att As Attachment In attachments.Where(Function(a) a.DispositionType = GemBox.Email.Mime.ContentDispositionType.Attachment)
60:         AttachmentNameToSave = att.FileName
70:         strNewPath = fncClearEndSlash(OutputFolder) & "\" & GetValidWindowsFileName(AttachmentNameToSave)
80:         att.Save(strNewPath)
90:         If File.Exists(strNewPath) Then
100:            totalSaved += 1
110:        End If
120:    Next
130:    Return totalSaved
' The failing attachment's name is appended to the error text; after the handler the function
' returns 0.
SaveAttachmentsToFolder_Error:
150:    Call subGlobalErrorHandler(Err.Description & vbNewLine & AttachmentNameToSave, Err.Number, Erl(), "mMain.SaveAttachmentsToFolder")
    End Function

    ''' <summary>
    ''' Embeds every file found in strTempFolder into the PDF at OriginDestinationFile and returns
    ''' that same path whether or not anything was embedded. An empty or missing folder still yields
    ''' one empty entry from the file-list helper, which the embed step skips because no file exists
    ''' at that path.
    ''' </summary>
    Public Function EmbedAttachmentsFromFolderToPdf(strTempFolder As String, OriginDestinationFile As String)
10:     On Error GoTo EmbedAttachmentsFromFolderToPdf_Error
20:     If strTempFolder <> "" Then
40:         Dim FilesArray As String() = GetAllFilesInArrayFromFolder(strTempFolder)
50:         If FilesArray.Count > 0 Then
60:             EmbedAttachmentToExistingPdfFile(OriginDestinationFile, FilesArray)
70:         End If
80:     End If
90:     Return OriginDestinationFile
EmbedAttachmentsFromFolderToPdf_Error:
110:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.EmbedAttachmentsFromFolderToPdf")
    End Function

    ''' <summary>
    ''' Opens the PDF and embeds each listed file that exists and gets a non-empty result from
    ''' GetExtensionNameFromFileName, naming it with the diacritic-free file name. The Add call runs
    ''' under Resume Next, so one failing file does not end the loop. Because + binds tighter than
    ''' &amp;, descriptions read "Attachment 1", "Attachment 2" and so on. Only if some file
    ''' qualified is the page mode set to show attachments and the document saved to the file it was
    ''' loaded from, returning True. Otherwise it is closed unsaved and False is returned, as it
    ''' also is for an empty list.
    ''' </summary>
    Public Function EmbedAttachmentToExistingPdfFile(strPdfFile As String, strAttachments() As String) As Boolean
10:     On Error GoTo EmbedAttachmentToExistingPdfFile_Error
20:     If strAttachments.Count = 0 Then Exit Function
30:     Dim result As Boolean = False
40:     Dim document As GemBox.Pdf.PdfDocument = Nothing
50:     document = GemBox.Pdf.PdfDocument.Load(strPdfFile)

60:     Dim Att As GemBox.Pdf.PdfFileSpecification = Nothing
70:     Dim strDocument As String = ""
80:     Dim strFileToEmbed As String = ""
90:     Dim lngAttachment As Integer = 0
100:    Dim lngTotal As Integer = 0
110:    Dim strFileName As String = ""
120:    Dim TotalEmbedded As Integer = 0
130:    Dim strDescription As String = ""

140:    For Each strFileToEmbed In strAttachments
150:        If My.Computer.FileSystem.FileExists(strFileToEmbed) Then
160:            strDocument = GetExtensionNameFromFileName(strFileToEmbed)
170:            If strDocument <> "" Then
180:                lngTotal += 1
190:                strFileName = fncGetFileName(strFileToEmbed)
200:                strFileName = RemoveDiacritics(strFileName)
210:                On Error Resume Next
220:                Att = document.EmbeddedFiles.Add(strFileToEmbed).Value
230:                Err.Clear()
240:                On Error GoTo EmbedAttachmentToExistingPdfFile_Error
250:                If Att IsNot Nothing Then
260:                    strDescription = "Attachment " & lngAttachment + 1
270:                    Att.Description = strDescription
280:                    Att.Name = strFileName
290:                    lngAttachment += 1
300:                End If

310:            End If
320:        End If
330:    Next

340:    If lngTotal > 0 Then
350:        document.PageMode = GemBox.Pdf.PdfPageMode.UseAttachments
360:        document.Save()
370:        result = True
380:    End If
390:    document.Close()
400:    document = Nothing
410:    Return result
420:    Exit Function
' An error outside the Add call lands here, and the function returns False.
EmbedAttachmentToExistingPdfFile_Error:
430:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.EmbedAttachmentToExistingPdfFile")
    End Function

    ''' <summary>
    ''' Lists the full paths of the folder's files, skipping any whose name contains "Untitled
    ''' Attachment", joins them with newlines and splits them back into an array. A missing or empty
    ''' folder therefore gives a one-element array holding an empty string, not an empty array.
    ''' </summary>
    Public Function GetAllFilesInArrayFromFolder(strTempFolder As String)
10:     On Error GoTo GetAllFilesInArrayFromFolder_Error
20:     Dim strFiles As String = ""
40:     If My.Computer.FileSystem.DirectoryExists(strTempFolder) Then
50:         Dim objDirectory As DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strTempFolder)
60:         If Not objDirectory Is Nothing Then
70:             For Each objFile As FileInfo In objDirectory.GetFiles()
80:                 If InStr(objFile.Name, "Untitled Attachment") = 0 Then
90:                     If strFiles = "" Then
100:                        strFiles = objFile.FullName
110:                    Else
120:                        strFiles = strFiles & vbNewLine & objFile.FullName
130:                    End If
140:                End If
150:            Next
160:        End If
170:    End If
180:    Return Split(strFiles, vbNewLine)
GetAllFilesInArrayFromFolder_Error:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.GetAllFilesInArrayFromFolder")
    End Function
    ''' <summary>
    ''' Counts only parts with Attachment disposition, the same filter used when names are listed
    ''' and files are saved, so the counts agree; inline parts are ignored.
    ''' </summary>
    Private Function GetAttachmentsCount(objEmail As MailMessage) As Integer
10:     On Error GoTo GetAttachmentsCount_Error
20:     Dim Total As Integer = 0
30:     Dim objAtts As AttachmentCollection = Nothing
40:     objAtts = objEmail.Attachments
50:     For Each objAtt As Attachment In objAtts.Where(Function(a) a.DispositionType = GemBox.Email.Mime.ContentDispositionType.Attachment)
60:         Total += 1
70:     Next
80:     Call ReleaseCOM(objAtts, True)
90:     objAtts = Nothing
100:    Return Total
GetAttachmentsCount_Error:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.GetAttachmentsCount")
    End Function
    ''' <summary>
    ''' Walks colFoldersCollection, keyed by PST file path, whose values map each selected folder
    ''' path to a tag string. Each folder path's root segment is rewritten from the bare name to the
    ''' display name in colPSTs, so with "Mail.pst" the path "\\Mail\Inbox" becomes
    ''' "\\Mail.pst\Inbox". An output folder mirroring that path is then created under
    ''' strPdfDestinationFolder. Progress shows the PST as "(2 of 3) Processing ..." and the folder
    ''' as "n of m folders". A cancel seen after a conversion ends only the folder loop, and the
    ''' outer loop checks again before the next PST.
    ''' </summary>
    Public Sub ProcessPstToPdfs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker,
                                ByRef e As System.ComponentModel.DoWorkEventArgs,
                                Optional SQL As String = "")
10:     On Error GoTo ProcessPstToPdfs_Error
30:     Dim pstName As String = ""
40:     Dim strFolderPath As String = ""
50:     Dim strFolderStoreID As String = ""
60:     Dim strOutputFolder As String = ""
70:     Dim pstFileName As String = ""
80:     Dim olPath As String = ""
90:     Dim strTitle As String = ""
100:    Dim lngCount As Integer = 0
        ' Holds the tag stored for the current folder, from which GetPstFolderNameFromTag and
        ' GetPstFolderStoreIDFromTag read their parts.
        Dim strTemp As String
230:    Dim strFolderName As String = ""
240:    Dim strPstFilePath As String = ""
280:    Dim strHeaderTitleForProgressBar As String = ""
290:    Dim lngTheseFolders As Integer = 0
300:    Dim TheseFolders As Dictionary(Of String, String) = Nothing
310:    Dim lngCurrentFolder As Integer = 0
320:    For Each strPstFilePath In colFoldersCollection.Keys
330:        If BackgroundWorker1.CancellationPending Then
340:            e.Cancel = True
350:            Exit For
360:        End If
370:        lngCurrentFolder += 1
380:        strHeaderTitleForProgressBar = "(" & lngCurrentFolder & " of " & colFoldersCollection.Count & ") Processing " & fncGetFileName(strPstFilePath) & " ..."
390:        TheseFolders = colFoldersCollection.Item(strPstFilePath)
400:        lngCount = 0
410:        lngTheseFolders = 0
420:        For Each strPstPath As String In TheseFolders.Keys
430:            lngTheseFolders = TheseFolders.Count
440:            If BackgroundWorker1.CancellationPending Then
450:                e.Cancel = True
460:                Exit For
470:            End If
480:            lngCount += 1
490:            strTemp = TheseFolders.Item(strPstPath)
500:            strFolderPath = GetPstFolderNameFromTag(strTemp)
510:            strFolderStoreID = GetPstFolderStoreIDFromTag(strTemp)
520:            pstName = colPSTs.Item(strPstFilePath)
530:            pstFileName = Replace(pstName, ".pst", "")
540:            olPath = Replace(strPstPath, "\\" & pstFileName & "\", "\\" & pstName & "\")
550:            strOutputFolder = CreateFileFolderBasedOnMapiFolderPath(olPath, fncClearEndSlash(strPdfDestinationFolder))
560:            strTitle = lngCount & " of " & lngTheseFolders & " folders. Working on " & strPstPath
570:            BackgroundWorker1.ReportProgress(lngCount, New ControlWithText(strTitle, lngTheseFolders, ControlWithText.eStatusBar.eFolder, strHeaderTitleForProgressBar, ""))

630:            ConvertRdoFolderToPdfs(SQL, BackgroundWorker1, e, strOutputFolder, strPstPath, strPstFilePath)
640:            If BackgroundWorker1.CancellationPending Then
650:                Exit For
660:            End If
670:        Next
680:    Next
690:    Exit Sub
' An error here abandons all remaining PSTs and folders, since the handler ends the sub.
ProcessPstToPdfs_Error:
700:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessPstToPdfs")
    End Sub

    ''' <summary>
    ''' Converts every supported item in one PST folder to its own PDF. It uses the session
    ''' registered for that PST file and also stores it in the module-level objRdoSession. Only
    ''' folders with DefaultItemType 0 are processed, and a non-empty SQL narrows the items through
    ''' Restrict. Each item is saved to a temporary .msg with a random eight-character name, and
    ''' SaveToPdfFromMsg writes the PDF named from the cleaned subject. ItemCount counts every item,
    ''' skipped ones too, so "5 of 20" means the fifth item reached.
    ''' </summary>
    Public Sub ConvertRdoFolderToPdfs(SQL As String,
                                        ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker,
                                        ByRef e As System.ComponentModel.DoWorkEventArgs,
                                        strOutputFolder As String,
                                        strPstFolderPath As String,
                                        strPstFilePath As String)
10:     Dim ItemCount As Integer = 0
20:     Dim strSubject As String = ""
30:     Dim strMessage As String = ""
40:     Dim objRdoMail As Object = Nothing
50:     Dim objFolder As Object = Nothing
60:     Dim objItems As Object = Nothing
70:     Dim strNewPath As String = ""
80:     Dim lngTotalEmails As Integer = 0

90:     On Error GoTo ConvertRdoFolderToPdfs_Error
100:    objRdoSession = objRdoSessionCollection.Item(strPstFilePath)
110:    objFolder = objRdoSession.GetFolderFromPath(strPstFolderPath)
120:    If Not objFolder Is Nothing AndAlso objFolder.DefaultItemType = 0 Then
130:        If SQL <> "" Then
140:            objItems = objFolder.Items.Restrict(SQL)
150:        Else
160:            objItems = objFolder.Items
170:        End If
180:        lngTotalEmails = objItems.Count
190:        If lngTotalEmails > 0 Then
200:            Dim strTo As String = ""
210:            Dim strCc As String = ""
220:            Dim strBcc As String = ""
230:            Dim strAttachmentNames As String = ""
240:            Dim strAddress As String = ""
250:            Dim strSentDate As String = ""
260:            Dim strReceivedDate As String = ""
270:            Dim strDate As String = ""
280:            Dim strBody As String = ""
290:            Dim strOutputFile As String = ""
300:            Dim strOutputFileHTML As String = ""
310:            For Each objRdoMail In objItems
320:                If BackgroundWorker1.CancellationPending Then
330:                    e.Cancel = True
340:                    Exit For
350:                End If
360:                ItemCount += 1
370:                If Not objRdoMail Is Nothing AndAlso IsSupportedMessageClass(objRdoMail.MessageClass) Then
380:                    strSubject = objRdoMail.Subject
390:                    strMessage = ItemCount & " of " & lngTotalEmails & " emails converted to PDFs. Working on '" & strSubject & "'"
400:                    BackgroundWorker1.ReportProgress(ItemCount, New ControlWithText(strMessage, lngTotalEmails, ControlWithText.eStatusBar.eEmail, "", ""))
410:                    strNewPath = fncClearEndSlash(strOutputFolder) & "\" & GetValidWindowsFileName(strSubject) & ".pdf"
420:                    strNewPath = GetFileName250characters(strNewPath)
430:                    strNewPath = GetFileNamePathWithoutOverwriting(strNewPath)

440:                    Dim msgPath As String = ""
450:                    msgPath = GetTempFile(GenerateRandomString(8) & ".msg")
460:                    objRdoMail.SaveAs(msgPath, 3)
470:                    SaveToPdfFromMsg(msgPath, strNewPath)
480:                End If
490:                Call ReleaseCOM(objRdoMail, True)
500:                objRdoMail = Nothing
520:            Next
530:            Call ReleaseCOM(objItems, True)
540:            objItems = Nothing
550:        End If
560:    End If
570:    objFolder = Nothing
580:    Call ReleaseCOM(objFolder, True)
590:    objItems = Nothing
600:    Exit Sub
' An error on any item jumps here and ends the sub, so the folder's remaining items are skipped
' and ProcessPstToPdfs moves on to its next folder.
ConvertRdoFolderToPdfs_Error:
610:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ConvertRdoFolderToPdfs")
    End Sub

End Module
