''' <summary>
''' Displays one stored mail message in a preview window. On load it finds a session in
''' objRdoSessionCollection under PstAccount and fetches the message by MessageEntryID and
''' FolderStoreID. It then fills the header text boxes and the browser control, and lists the
''' attachments that are not inline images, each with an icon. The fetched message is kept in
''' mailMessage, which opening and saving attachments and exporting the message all read, so those
''' actions need a successful load first. A list item is tied back to its attachment by rebuilding
''' the text "DisplayName (size)" for each attachment and comparing it with the item text.
''' </summary>
Public Class frmPreviewEmail
    ''' <summary>
    ''' The caller must set this before the form loads, because Load passes it with FolderStoreID to
    ''' GetMessageFromID.
    ''' </summary>
    Public MessageEntryID As String = ""
    Public FolderStoreID As String = ""
    ''' <summary>
    ''' Key into objRdoSessionCollection. If no session is stored under it, loading does nothing
    ''' further and the subject box keeps its "Please wait" text.
    ''' </summary>
    Public PstAccount As String = ""
    ''' <summary>
    ''' Only shown in tbFolder; it plays no part in finding the message.
    ''' </summary>
    Public EmailFolderPath As String = ""
    ''' <summary>
    ''' Late-bound message object; stays Nothing until loading succeeds, and the save and export
    ''' handlers test for that before doing anything.
    ''' </summary>
    Private mailMessage As Object = Nothing

    ''' <summary>
    ''' Loads the message and builds the window around it. The HTML shown comes from
    ''' getPreviewEmailHtml when any attachment has a non-empty &amp;H3712001E field, or when
    ''' MessageClass is "IPM.TASK" (compared in upper case) with at least one attachment; otherwise
    ''' the raw HTMLBody is shown. From the fetch onward errors resume at the next statement, so an
    ''' unreadable property leaves that box incomplete instead of stopping the load. Only a message
    ''' that could not be fetched at all leads to the notice and the window closing.
    ''' </summary>
    Private Sub GetSelectedEmailMessageFromListView()
10:     On Error GoTo Err_Handler

20:     If objRdoSessionCollection.Contains(PstAccount) Then
30:         objRdoSession = objRdoSessionCollection.Item(PstAccount)

40:         If Not objRdoSession Is Nothing Then
50:             On Error Resume Next
60:             Me.mailMessage = objRdoSession.GetMessageFromID(MessageEntryID, FolderStoreID)

70:             If Not mailMessage Is Nothing Then
80:                 Dim colFiles As Object = Nothing
90:                 colFiles = mailMessage.Attachments

100:                If hasEmbeddedImage(mailMessage) Or (UCase(mailMessage.MessageClass) = "IPM.TASK" And colFiles.Count > 0) Then
110:                    wbPreview.DocumentText = getPreviewEmailHtml(Me.mailMessage)
120:                Else
130:                    wbPreview.DocumentText = mailMessage.HTMLBody
140:                End If

150:                Me.Text = mailMessage.Subject

160:                wbPreview.Tag = mailMessage.EntryID

170:                tbFrom.Text = "From: " & mailMessage.SenderName & " <" & mailMessage.SenderEmailAddress & "> on " & mailMessage.ReceivedTime
180:                tbSubject.Text = GetSubject(mailMessage.Subject)
190:                tbTo.Text = "To: " & mailMessage.To
200:                tbCC.Text = "CC: " & mailMessage.CC

210:                GetAttachmentsText(mailMessage)

220:                If lvFiles.Items.Count = 0 Then
230:                    If tlpMessageDetail.Controls.Contains(lvFiles) Then
240:                        tlpMessageDetail.Controls.Remove(lvFiles)
250:                    End If
260:                    lvFiles.Visible = False
270:                    tlpMessageDetail.Controls.Add(wbPreview, 0, 3)
280:                    tlpMessageDetail.SetRowSpan(wbPreview, 2)
290:                    wbPreview.Dock = DockStyle.Fill
300:                Else
310:                    If Not tlpMessageDetail.Controls.Contains(lvFiles) Then
320:                        tlpMessageDetail.Controls.Remove(wbPreview)
330:                    End If
340:                    tlpMessageDetail.Controls.Add(lvFiles, 0, 3)
350:                    tlpMessageDetail.Controls.Add(wbPreview, 0, 4)
360:                    tlpMessageDetail.SetRowSpan(wbPreview, 1)
370:                    wbPreview.Dock = DockStyle.Fill
380:                    lvFiles.Dock = DockStyle.Fill
390:                    lvFiles.Visible = True
400:                End If
410:                ReleaseCOM(colFiles, True)
420:                colFiles = Nothing
430:            Else
440:                Err.Clear()

450:                MsgBox("Could you open this email message." & vbNewLine & "Most likely, it is corrupted.", vbInformation)
460:                Me.Close()
470:            End If
480:        End If
490:    End If

500:    Exit Sub
' Because the procedure switches to Resume Next just before the fetch, only errors raised while
' looking up the session arrive here.
Err_Handler:
510:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.lvEmails_ItemSelectionChanged")
    End Sub

    ''' <summary>
    ''' Rebuilds lvFiles and ilFiles from scratch for the given message. Each kept attachment gets
    ''' the label DisplayName, else FileName, else "Unnamed", and the item text is that label plus "
    ''' (" readable size ")". That same pattern is rebuilt later to match the item back to its
    ''' attachment. Icons are cached in ilFiles under the extension, one per extension. If the shell
    ''' icon lookup fails, a blank resource is used. With no extension, the key ".empty" is used.
    ''' Items are collected in lstFiles and added in one AddRange. The return value is the text of
    ''' the last item built, or "" when there are no attachments.
    ''' </summary>
    Private Function GetAttachmentsText(mailMessageTemp As Object) As String
10:     On Error GoTo Err_Handler

20:     Dim colFiles As Object = Nothing
30:     Dim NewListItem As System.Windows.Forms.ListViewItem = Nothing
40:     Dim strExtension As String = ""
50:     Dim strDisplay As String = ""
60:     Dim bmp As System.Drawing.Icon

80:     lvFiles.Items.Clear()
90:     ilFiles.Images.Clear()

100:    colFiles = mailMessageTemp.Attachments
110:    If colFiles.Count = 0 Then
120:        ReleaseCOM(colFiles, True)
130:        colFiles = Nothing
140:        Exit Function
150:    End If

160:    Dim lstFiles As New List(Of ListViewItem)
170:    Dim strFileName As String = ""

180:    For Each objFile In colFiles
            ' Both conditions are evaluated, because And does not short-circuit. Only attachments
            ' that carry the &H3712001E field and also have an image file name are hidden. A
            ' non-image part with that field still appears in the list.
            If objFile.Fields(&H3712001E) <> "" And IsImageFile(objFile.FileName) Then
                '   File is embedded in body and is not to be added into the listbox
            Else
190:            strDisplay = objFile.DisplayName
200:            If strDisplay = "" Then
                    ' A blank DisplayName falls back to FileName, so the list never shows an empty
                    ' label unless both are blank.
                    strDisplay = objFile.FileName
                End If
210:            If strDisplay = "" Then
                    ' Example: DisplayName "" and FileName "" give "Unnamed". If no extension is
                    ' found for that label, the icon key becomes ".empty" and the blank image is
                    ' used.
                    strDisplay = "Unnamed"
                End If

220:            If lvFiles.Items.ContainsKey(strDisplay) = False Then
230:                strExtension = GetExtensionNameFromFileName(strDisplay)

240:                If strExtension <> "" Then
250:                    If ilFiles.Images.ContainsKey(strExtension) = False Then
260:                        On Error Resume Next
270:                        bmp = FileAssociatedIcon.GetIconForExtension(strExtension, ShellIconSize.SmallIcon)
280:                        ilFiles.Images.Add(strExtension, bmp)

290:                        If Err.Number <> 0 Then
300:                            ilFiles.Images.Add(strExtension, My.Resources.Resource1.blank)
310:                        End If
320:                        Err.Clear()
330:                    End If
340:                Else
350:                    strExtension = ".empty"

360:                    If ilFiles.Images.ContainsKey(strExtension) = False Then
370:                        ilFiles.Images.Add(strExtension, My.Resources.Resource1.blank)
380:                    End If
390:                End If

400:                strFileName = strDisplay & " (" & GetSizeReadable(objFile.FileSize) & ")"
410:                NewListItem = New ListViewItem(New String() {strFileName})
420:                NewListItem.Name = strFileName
430:                NewListItem.ImageKey = strExtension
440:                lstFiles.Add(NewListItem)
450:            End If
            End If

460:        ReleaseCOM(objFile, True)
470:        objFile = Nothing
480:    Next

490:    If lstFiles.Count > 0 Then
500:        lvFiles.Items.AddRange(lstFiles.ToArray())
510:    End If

520:    lstFiles.Clear()
530:    lstFiles = Nothing

540:    ReleaseCOM(colFiles, True)
550:    colFiles = Nothing

560:    Return strFileName

570:    Exit Function
' After the first icon lookup switches to Resume Next, that mode stays on for the rest of the
' loop. Later errors in this function then continue silently instead of reaching this label.
Err_Handler:
580:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.GetAttachmentsText")
        Exit Function
    End Function

    ''' <summary>
    ''' Trims the subject and substitutes "[No Subject]" when nothing is left. For example, "  Hi  "
    ''' gives "Hi" and "   " gives "[No Subject]". The result also becomes the default export file
    ''' name, because SaveEmailToFile reads tbSubject.Text.
    ''' </summary>
    Private Function GetSubject(strSubject As String) As String
10:     On Error GoTo Err_Handler

20:     Dim output As String = Trim(strSubject)

30:     If output = "" Then
40:         output = "[No Subject]"
50:     End If

60:     Return output

70:     Exit Function
' On error the function returns Nothing, so tbSubject would be left empty.
Err_Handler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.GetSubject")
        Exit Function
    End Function

    ''' <summary>
    ''' Returns True as soon as any attachment has a non-empty &amp;H3712001E field, whatever its
    ''' file type. This is looser than the list filter, which also needs an image file name. The
    ''' loop stops at the first hit after releasing both the item and the collection.
    ''' </summary>
    Private Function hasEmbeddedImage(objEmail As Object) As Boolean
10:     On Error GoTo Err_Handler

20:     Dim result As Boolean = False
30:     Dim colFiles As Object = Nothing

40:     colFiles = objEmail.Attachments

50:     For Each objFile In colFiles
60:         If objFile.Fields(&H3712001E) <> "" Then
70:             result = True
80:             ReleaseCOM(objFile, True)
90:             objFile = Nothing
100:            ReleaseCOM(colFiles, True)
110:            colFiles = Nothing
120:            Exit For
130:        End If

140:        ReleaseCOM(objFile, True)
150:        objFile = Nothing
160:    Next

170:    ReleaseCOM(colFiles, True)
180:    colFiles = Nothing

190:    Return result

200:    Exit Function
' An error here leaves the result False, so the caller falls back to showing the plain HTMLBody.
Err_Handler:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.hasEmbeddedImage")
        Exit Function
    End Function

    ''' <summary>
    ''' The folder and placeholder texts are set before the load, so they are visible while the
    ''' message is fetched. A successful load then overwrites the subject box with the real subject.
    ''' </summary>
    Private Sub frmPreviewEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo Err_Handler

30:     tbFolder.Text = "Account Folder : " & EmailFolderPath
40:     tbSubject.Text = "Please wait... Loading preview"

50:     GetSelectedEmailMessageFromListView()

60:     Exit Sub
' Errors raised inside GetSelectedEmailMessageFromListView are handled there and do not reach this
' label.
Err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.frmPreviewEmail_Load")
    End Sub

    ''' <summary>
    ''' Same path as the Open menu item. Nothing happens unless exactly one item is selected.
    ''' </summary>
    Private Sub lvFiles_DoubleClick(sender As Object, e As EventArgs) Handles lvFiles.DoubleClick
        subOpenSelectedAttachment()
    End Sub

    ''' <summary>
    ''' Shows the attachment menu on right-click at the click point, relative to the list. Open is
    ''' hidden when more than one item is selected because opening works on a single attachment.
    ''' Save As and Save All stay available.
    ''' </summary>
    Private Sub lvFiles_MouseClick(sender As Object, e As MouseEventArgs) Handles lvFiles.MouseClick
10:     On Error GoTo Err_Handler

20:     If e.Button = Windows.Forms.MouseButtons.Right Then
30:         If lvFiles.SelectedItems.Count > 1 Then
40:             OpenToolStripMenuItem.Visible = False
50:         Else
60:             OpenToolStripMenuItem.Visible = True
70:         End If

80:         cmsAttachments.Show(sender, e.Location)
90:     End If

100:    Exit Sub
Err_Handler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.lvFiles_MouseClick")
    End Sub

    ''' <summary>
    ''' Shares the confirmation and single-selection rule of the double-click handler.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        subOpenSelectedAttachment()
    End Sub

    ''' <summary>
    ''' Asks for confirmation before opening the one selected attachment, putting the item text in
    ''' place of [ATTACHMENT_NAME] in the prompt. The item text, including its " (size)" suffix, is
    ''' passed on as the matching key. With zero or several items selected, nothing happens.
    ''' </summary>
    Private Sub subOpenSelectedAttachment()
10:     On Error GoTo Err_Handler

20:     Dim strSelectAttachmentName As String = ""
30:     Dim strMessage As String = "You should only open attachments from a trustworthy source." _
                                    & vbNewLine & vbNewLine & "Attachment: [ATTACHMENT_NAME] " _
                                    & vbNewLine & vbNewLine & "Would you like to open the file anyway?"
        ' Only a Yes answer goes on to extract and open the file.
        Dim result As MsgBoxResult

40:     If lvFiles.SelectedItems.Count = 1 Then
50:         strSelectAttachmentName = lvFiles.SelectedItems(0).Text

60:         result = MsgBox(Replace(strMessage, "[ATTACHMENT_NAME]", strSelectAttachmentName), vbYesNo + vbQuestion)

70:         If result = vbYes Then
80:             OpenAttachmentDirectly(mailMessage, strSelectAttachmentName)
90:         End If
100:    End If

110:    Exit Sub
Err_Handler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.subOpenSelectedAttachment")
    End Sub

    ''' <summary>
    ''' Walks the attachments until "DisplayName (size)" equals the selected item text, then writes
    ''' that attachment to a temp file named after its DisplayName. A leftover file of that name is
    ''' deleted first, ignoring failures. If it still exists, for example because it is open
    ''' elsewhere, a random six-character name with the same extension is used instead. The file is
    ''' handed to ExecuteShell only if it exists after the loop. If nothing matched, result stays ""
    ''' and nothing is opened.
    ''' </summary>
    Private Sub OpenAttachmentDirectly(mailMessageTemp As Object, strSelectAttachmentName As String)
10:     On Error GoTo Err_Handler

20:     Dim colFiles As Object = Nothing
30:     Dim strFileName As String = ""
40:     Dim result As String = ""
60:     Dim strDisplayPath As String = ""

70:     colFiles = mailMessageTemp.Attachments

90:     If colFiles.Count = 0 Then
100:        ReleaseCOM(colFiles, True)
110:        colFiles = Nothing
120:        Exit Sub
130:    End If

140:    For Each objFile In colFiles
150:        strDisplayPath = objFile.DisplayName & " (" & GetSizeReadable(objFile.FileSize) & ")"

160:        If strSelectAttachmentName = strDisplayPath Then
170:            result = GetTempFile(System.IO.Path.GetFileName(objFile.DisplayName))
180:            On Error Resume Next

190:            If My.Computer.FileSystem.FileExists(result) Then
200:                DeleteFileIOWithoutConfirmation(result)
210:            End If

220:            Err.Clear()
230:            On Error GoTo Err_Handler

240:            If My.Computer.FileSystem.FileExists(result) Then
250:                Dim len As Integer = 6
                    ' Example: the temp path for "a.pdf" is still locked, so the name becomes six
                    ' random characters plus the extension returned by
                    ' GetExtensionNameFromFileName for "a.pdf".
                    Dim outputName As String = GetTempFile(GenerateRandomString(len) & GetExtensionNameFromFileName(System.IO.Path.GetFileName(objFile.DisplayName)))

                    ' The SaveAsFile call below writes to this replacement path, and the same path
                    ' is later passed to ExecuteShell.
                    result = outputName
260:            End If

270:            objFile.SaveAsFile(result)
280:            Exit For
290:        End If

300:        ReleaseCOM(objFile, True)
310:        objFile = Nothing
320:    Next

330:    ReleaseCOM(colFiles, True)
340:    colFiles = Nothing

350:    If My.Computer.FileSystem.FileExists(result) Then
360:        ExecuteShell(result)
370:    End If

380:    Exit Sub
Err_Handler:
390:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.OpenAttachmentDirectly")
    End Sub

    ''' <summary>
    ''' With several items selected, the user picks a folder and each selected attachment is saved
    ''' there. Otherwise a save dialog for the first selected item is shown, prefilled with
    ''' GetContentBeforePhraseRev of the item text at " (", trimmed. The list holds item texts, not
    ''' attachment objects; SaveAttachments later matches them against rebuilt "DisplayName (size)"
    ''' strings. With no item selected, SelectedItems(0) raises and the error goes to the handler.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsToolStripMenuItem.Click
10:     On Error GoTo Err_Handler

20:     Dim strFolderPath As String = ""
30:     Dim aryAttachmentsToSave As New List(Of String)
40:     Dim lvItem As ListViewItem = Nothing

50:     If mailMessage Is Nothing = False Then
60:         If lvFiles.SelectedItems.Count > 1 Then
70:             For Each lvItem In lvFiles.SelectedItems
80:                 aryAttachmentsToSave.Add(lvItem.Text)
90:             Next

100:            strFolderPath = BrowserForFolder()
                ' An empty string from BrowserForFolder means the folder dialog was cancelled.
                If strFolderPath = "" Then Exit Sub
110:        Else
120:            lvItem = lvFiles.SelectedItems(0)
130:            aryAttachmentsToSave.Add(lvItem.Text)
140:            strFolderPath = SaveFileToDisk("*.*|*.*", Trim(GetContentBeforePhraseRev(lvItem.Text, " (")))
150:        End If

            ' SaveFileToDisk also returns "" when its dialog is cancelled, so both branches stop
            ' here without saving.
            If strFolderPath = "" Then Exit Sub

160:        SaveAttachments(mailMessage, aryAttachmentsToSave, strFolderPath)
170:    End If

180:    Exit Sub
Err_Handler:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.SaveAsToolStripMenuItem_Click")
    End Sub

    ''' <summary>
    ''' Saves each attachment whose "DisplayName (size)" is in the list. If strDestination is an
    ''' existing folder, each file is written into it under the name part of its FileName. Otherwise
    ''' strDestination is taken as the full target path from the save dialog, so every matched
    ''' attachment is written to that single path. Names in the list with no matching attachment are
    ''' ignored.
    ''' </summary>
    Private Sub SaveAttachments(mailMessageTemp As Object, ByVal lstAttachmentsToSave As List(Of String), strDestination As String)
10:     On Error GoTo Err_Handler

20:     Dim colFiles As Object = Nothing
30:     Dim strDisplayPath As String = ""
40:     Dim strDestinationFileName As String = ""
50:     Dim strFolder As String = ""

60:     colFiles = mailMessageTemp.Attachments

70:     If My.Computer.FileSystem.DirectoryExists(strDestination) Then
80:         strFolder = fncClearEndSlash(strDestination) & "\"
90:     End If

100:    If colFiles.Count = 0 Then
110:        ReleaseCOM(colFiles, True)
120:        colFiles = Nothing
130:        Exit Sub
140:    End If

150:    Dim strFileNameWithIndicativeMime As String = ""
160:    For Each objFile In colFiles
170:        strFileNameWithIndicativeMime = objFile.DisplayName & " (" & GetSizeReadable(objFile.FileSize) & ")"

180:        If lstAttachmentsToSave.Contains(strFileNameWithIndicativeMime) Then
190:            If strFolder <> "" Then
200:                strDestinationFileName = strFolder & System.IO.Path.GetFileName(objFile.FileName)
210:            Else
220:                strDestinationFileName = strDestination
230:            End If

240:            objFile.SaveAsFile(strDestinationFileName)
250:        End If

260:        ReleaseCOM(objFile, True)
270:        objFile = Nothing
280:    Next

290:    ReleaseCOM(colFiles, True)
300:    colFiles = Nothing

310:    Exit Sub
Err_Handler:
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.SaveAttachments")
        ' The global handler reports the error; attachments already written before the failure
        ' stay on disk.
        Exit Sub
    End Sub

    ''' <summary>
    ''' Opens the save dialog in the last-used EmailDestinationFolder if it still exists. On OK it
    ''' stores the chosen folder in objUISettings, calls SaveUICommon, and returns the full chosen
    ''' path. On Cancel it returns "". Error 5 while reading the chosen name shows a "path too long"
    ''' warning and reopens the dialog by jumping back to line label 40. The counter i allows three
    ''' such retries; the fourth error 5 goes to errHandler instead.
    ''' </summary>
    Public Function SaveFileToDisk(strFilter As String, Optional filename As String = "") As String
10:     On Error GoTo Err_Handler

20:     Dim strLocalFilePath As String = ""
30:     Dim i As Integer = 0

40:     If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then
50:         SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
60:     End If

70:     SaveFileDialog1.Filter = strFilter
80:     SaveFileDialog1.FileName = filename
90:     On Error Resume Next

100:    If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
110:        objUISettings.EmailDestinationFolder = fncGetFolderPath(SaveFileDialog1.FileName)
120:        objUISettings.SaveUICommon()
130:        On Error Resume Next

140:        strLocalFilePath = SaveFileDialog1.FileName

150:        If Err.Number = 5 Then
                ' Trace: i is 0, 1 and 2 on the first three errors, each retried and incremented.
                ' On the fourth error i is 3, so the error is shown and the function returns an
                ' empty value.
                If i > 2 Then
                    GoTo errHandler
                Else
160:                Err.Clear()
170:                i = i + 1

180:                MsgBox(filename & vbNewLine & vbNewLine & "Path is too long. Try with a shorter name.", vbExclamation)
190:                GoTo 40
                End If
            ElseIf Err.Number <> 0 Then
                ' Any other error number bypasses the retry loop and goes to the global handler.
                GoTo Err_Handler
            End If
        Else
            ' Cancel path: strLocalFilePath is still "", which callers treat as "do not save".
            GoTo SilentErrorHandler
        End If

' The OK path also falls through to here and returns the chosen path after clearing any leftover
' error.
SilentErrorHandler:
290:    Err.Clear()
300:    Return strLocalFilePath
310:    Exit Function
' Reached only from the retry limit. It reports the last error and returns without a value, which
' callers see as an empty path.
errHandler:
210:    MsgBox("Cannot Output because of the following error:" _
               & vbNewLine & Err.Description, vbCritical)
220:    Err.Clear()
230:    Exit Function
Err_Handler:
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.SaveFileToDisk")
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the selected folder, or "" when the dialog is cancelled. Both callers test for "" to
    ''' abandon the save.
    ''' </summary>
    Public Function BrowserForFolder() As String
10:     On Error GoTo Err_Handler

20:     Dim strInitialFolderPath As String = ""

30:     FolderBrowserDialog1.ShowNewFolderButton = True
40:     FolderBrowserDialog1.Description = "Select a file folder to save the attachments to"

50:     If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
60:         strInitialFolderPath = FolderBrowserDialog1.SelectedPath
70:     End If

80:     Return strInitialFolderPath
90:     Exit Function
Err_Handler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.BrowserForFolder")
        Exit Function
    End Function

    ''' <summary>
    ''' Saves every attachment of the loaded message into the chosen folder, including the embedded
    ''' images that the list hides.
    ''' </summary>
    Private Sub SaveAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAllToolStripMenuItem.Click
10:     On Error GoTo Err_Handler

20:     Dim strFolderPath As String = ""
30:     Dim lvItem As ListViewItem = Nothing

40:     If mailMessage Is Nothing = False Then
50:         strFolderPath = BrowserForFolder()

60:         If strFolderPath = "" Then Exit Sub

70:         SaveAllAttachments(mailMessage, strFolderPath)
80:     End If

90:     Exit Sub
Err_Handler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.SaveAllToolStripMenuItem_Click")
    End Sub

    ''' <summary>
    ''' Writes each attachment as strFolder plus the name part of its FileName. Attachments that
    ''' share a FileName get the same destination path. If strDestination is not an existing folder,
    ''' strFolder stays empty and the bare file name is passed to SaveAsFile.
    ''' </summary>
    Private Sub SaveAllAttachments(mailMessageTemp As Object, strDestination As String)
10:     On Error GoTo Err_Handler

20:     Dim colFiles As Object = Nothing
30:     Dim strFileName As String = ""
40:     Dim strDestinationFileName As String = ""
50:     Dim strFolder As String = ""

60:     colFiles = mailMessageTemp.Attachments

70:     If My.Computer.FileSystem.DirectoryExists(strDestination) Then
80:         strFolder = fncClearEndSlash(strDestination) & "\"
90:     End If

100:    If colFiles.Count = 0 Then
110:        ReleaseCOM(colFiles, True)
120:        colFiles = Nothing
130:        Exit Sub
140:    End If

160:    For Each objFile In colFiles
200:        strDestinationFileName = strFolder & System.IO.Path.GetFileName(objFile.FileName)
240:        objFile.SaveAsFile(strDestinationFileName)

260:        ReleaseCOM(objFile, True)
270:        objFile = Nothing
280:    Next

290:    ReleaseCOM(colFiles, True)
300:    colFiles = Nothing

310:    Exit Sub
Err_Handler:
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.SaveAllAttachments 2")
        ' An error stops the loop, so attachments after the failing one are not written.
        Exit Sub
    End Sub

    ''' <summary>
    ''' Counts attachments using the same rule as the list. Items with a non-empty &amp;H3712001E
    ''' field and an image file name are skipped, so the count matches what GetAttachmentsText would
    ''' show.
    ''' </summary>
    Private Function GetAttachmentsCount(objEmail As Object) As Integer
10:     On Error GoTo Err_Handler

20:     Dim result As Integer = 0
30:     Dim colFiles As Object = Nothing

40:     colFiles = objEmail.Attachments

50:     For Each objFile In colFiles
60:         If objFile.Fields(&H3712001E) <> "" And IsImageFile(objFile.FileName) Then
                'File is embedded in body and is not to be added into the listbox
70:         Else
80:             result = result + 1
90:         End If

100:        ReleaseCOM(objFile, True)
110:        objFile = Nothing
120:    Next

130:    ReleaseCOM(colFiles, True)
140:    colFiles = Nothing

150:    Return result

160:    Exit Function
Err_Handler:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.GetAttachmentsCount")
        Exit Function
    End Function

    ''' <summary>
    ''' Deletes every attachment whose "DisplayName (size)" is in the list, then saves the message
    ''' only if at least one was deleted. Returns False when the message has no attachments.
    ''' Otherwise it returns True whenever the save step raised no error, including when nothing
    ''' matched and no save was attempted. Example: attachments A and B with list [A] deletes A,
    ''' saves, and returns True.
    ''' </summary>
    Private Function RemoveAttachments(mailMessage2 As Object, lstAttachmentsToDelete As List(Of String)) As Boolean
10:     On Error GoTo Err_Handler
        ' Tracks whether any attachment was deleted, so that the message is saved only when
        ' something changed.
        Dim bAtleastOneDeleted As Boolean = False
20:     Dim bSaveSuccess As Boolean = False
30:     Dim attaches As Object = Nothing

40:     attaches = mailMessage2.Attachments

50:     If attaches.Count = 0 Then
60:         ReleaseCOM(attaches, True)
70:         attaches = Nothing
80:         Return bSaveSuccess
            Exit Function
90:     End If

100:    Dim strAttachmentMimeAndName As String = ""
110:    For Each objFile In attaches
120:        strAttachmentMimeAndName = objFile.DisplayName & " (" & GetSizeReadable(objFile.FileSize) & ")"

130:        If lstAttachmentsToDelete.Contains(strAttachmentMimeAndName) Then
                ' Set before Delete. If Delete raises, the handler runs and the function returns
                ' its default False.
                bAtleastOneDeleted = True
140:            objFile.Delete()
150:        End If

160:        ReleaseCOM(objFile, True)
170:        objFile = Nothing
180:    Next

190:    ReleaseCOM(attaches, True)
200:    attaches = Nothing

210:    On Error Resume Next
220:    If bAtleastOneDeleted Then mailMessage2.save()
230:    If Err.Number = 0 Then bSaveSuccess = True
260:    Err.Clear()

270:    Return bSaveSuccess

280:    Exit Function
' An error during matching or deleting skips the save, and the function returns False.
Err_Handler:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.RemoveAttachments")
        Exit Function
    End Function

    ''' <summary>
    ''' Opens the cmsEmail menu anchored on the button. Its entries pick the export format and each
    ''' calls SaveEmailToFile.
    ''' </summary>
    Private Sub cmdSaveAsPdfEmail_Click(sender As Object, e As EventArgs) Handles cmdSaveAsPdfEmail.Click
10:     On Error GoTo Err_Handler
30:     ShowPopUpMenuButton(cmsEmail, cmdSaveAsPdfEmail)

50:     Exit Sub
Err_Handler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.cmdSaveAsPdfEmails_Click")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Builds a one-entry filter for the export format and shows the save dialog with the proposed
    ''' file name. A mode not listed leaves the filter as "". Returns the chosen path, or "" if
    ''' cancelled.
    ''' </summary>
    Private Function AskForFilePathToSave(filename As String, eMode As eBatchMode) As String
10:     Dim strOutputPath As String = ""
20:     Dim strFilter As String = ""
30:     On Error GoTo Err_Handler

40:     Select Case eMode
            ' Each case sets only the filter; the extension itself is added later by
            ' SaveEmailToFile.
            Case eBatchMode.eSingleEmailToPdf
50:             strFilter = "Portable Document Format|*.pdf"
60:         Case eBatchMode.eSingleEmailToDocx
70:             strFilter = "Word Document Format|*.docx"
80:         Case eBatchMode.eSingleEmailToMsg
90:             strFilter = "Outlook Message Format|*.msg"
100:        Case eBatchMode.eSingleEmailToEml
110:            strFilter = "Electronic Mail Format|*.eml"
120:        Case eBatchMode.eSingleEmailToMhtml
130:            strFilter = "MIME HTML Format|*.mhtml"
140:        Case eBatchMode.eSingleEmailToHtml
150:            strFilter = "HTML Format|*.html"
160:        Case eBatchMode.eSingleEmailToRtf
170:            strFilter = "Rich Text Format|*.rtf"
180:        Case eBatchMode.eSingleEmailToTxt
190:            strFilter = "Plain Text Format|*.txt"
200:    End Select

210:    strOutputPath = SaveFileToDisk(strFilter, filename)

220:    Return strOutputPath
230:    Exit Function
Err_Handler:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.OpenFileFromDisk")
        Exit Function
    End Function

    ''' <summary>
    ''' Prints through the browser control, so the output is the rendered preview rather than the
    ''' stored message.
    ''' </summary>
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
10:     On Error GoTo Err_Handler

        wbPreview.ShowPrintDialog()

150:    Exit Sub
Err_Handler:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.cmdPrint_Click")
    End Sub

    ''' <summary>
    ''' Export entry for PDF; the other export entries below follow the same pattern with their own
    ''' modes.
    ''' </summary>
    Private Sub ExportAsPDFToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExportAsPDFToolStripMenuItem1.Click
10:     On Error GoTo Err_Handler

20:     SaveEmailToFile(eBatchMode.eSingleEmailToPdf)

30:     Exit Sub
Err_Handler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.ExportAsPDFToolStripMenuItem1_Click")
    End Sub

    ''' <summary>
    ''' Proposes GetValidWindowsFileName of the subject box as the file name, then passes the chosen
    ''' path through GetFilePathWithoutExtensionGeneric. It appends the mode's own extension and
    ''' lets GetFileNamePathWithoutOverwriting adjust the result so an existing file is not
    ''' replaced. The message is then written in the chosen format. Because the extension comes from
    ''' the mode, an extension typed by the user does not decide the output format.
    ''' </summary>
    Private Sub SaveEmailToFile(eMode As eBatchMode)
10:     On Error GoTo Err_Handler

20:     Dim strUserSelectedFile As String = ""

30:     If mailMessage Is Nothing Then Exit Sub

40:     If mailMessage Is Nothing = False Then
50:         strUserSelectedFile = Trim(AskForFilePathToSave(GetValidWindowsFileName(tbSubject.Text), eMode))

60:         If strUserSelectedFile <> "" Then
70:             strUserSelectedFile = GetFilePathWithoutExtensionGeneric(strUserSelectedFile)
80:             Dim strExtension As String = ""

90:             Select Case eMode
                    ' Keeps the extension in step with the filter set in AskForFilePathToSave for
                    ' the same mode.
                    Case eBatchMode.eSingleEmailToPdf
100:                    strExtension = ".pdf"
110:                Case eBatchMode.eSingleEmailToDocx
120:                    strExtension = ".docx"
130:                Case eBatchMode.eSingleEmailToMsg
140:                    strExtension = ".msg"
150:                Case eBatchMode.eSingleEmailToEml
160:                    strExtension = ".eml"
170:                Case eBatchMode.eSingleEmailToMhtml
180:                    strExtension = ".mhtml"
190:                Case eBatchMode.eSingleEmailToHtml
200:                    strExtension = ".html"
210:                Case eBatchMode.eSingleEmailToRtf
220:                    strExtension = ".rtf"
230:                Case eBatchMode.eSingleEmailToTxt
240:                    strExtension = ".txt"
250:            End Select

260:            strUserSelectedFile = fncClearEndSlash(strUserSelectedFile) & strExtension
270:            strUserSelectedFile = GetFileNamePathWithoutOverwriting(strUserSelectedFile)

280:            Select Case eMode
                    ' PDF and DOCX have two routes. Message classes accepted by
                    ' IsSupportedMessageClassForPdfMboxExport are first saved to a random temp
                    ' .msg file with SaveAs code 3 and converted from there. Other classes go
                    ' through a temp HTML file from SaveEmailToHtmlFile, and the message is also
                    ' passed to the converter. The remaining formats call mailMessage.SaveAs
                    ' directly with a numeric format code for each case.
                    Case eBatchMode.eSingleEmailToPdf
290:                    If IsSupportedMessageClassForPdfMboxExport(mailMessage.MessageClass) Then
300:                        Dim strTempMsgPath As String = ""
310:                        strTempMsgPath = GetTempFile(GenerateRandomString(8) & ".msg")
320:                        mailMessage.SaveAs(strTempMsgPath, 3)
330:                        SaveToPdfFromMsg(strTempMsgPath, strUserSelectedFile)
340:                    Else
350:                        Dim strTempHtmlFile As String = ""
360:                        strTempHtmlFile = SaveEmailToHtmlFile(mailMessage)
370:                        ConvertHtmlFileToPdf(strTempHtmlFile, strUserSelectedFile, mailMessage)
380:                    End If
390:                Case eBatchMode.eSingleEmailToDocx
400:                    If IsSupportedMessageClassForPdfMboxExport(mailMessage.MessageClass) Then
410:                        Dim strTempMsgPath As String = ""
420:                        strTempMsgPath = GetTempFile(GenerateRandomString(8) & ".msg")
430:                        mailMessage.SaveAs(strTempMsgPath, 3)
440:                        SaveEmailBodyToFile(strTempMsgPath, strUserSelectedFile)
450:                    Else
460:                        Dim strTempHtmlFile As String = ""
470:                        strTempHtmlFile = SaveEmailToHtmlFile(mailMessage)
480:                        ConvertHtmlFileToDocx(strTempHtmlFile, strUserSelectedFile, mailMessage)
490:                    End If
500:                Case eBatchMode.eSingleEmailToMsg
510:                    mailMessage.SaveAs(strUserSelectedFile, 1035)
520:                Case eBatchMode.eSingleEmailToEml
530:                    mailMessage.SaveAs(strUserSelectedFile, 1024)
540:                Case eBatchMode.eSingleEmailToMhtml
550:                    mailMessage.SaveAs(strUserSelectedFile, 1032)
560:                Case eBatchMode.eSingleEmailToHtml
570:                    mailMessage.SaveAs(strUserSelectedFile, 5)
580:                Case eBatchMode.eSingleEmailToRtf
590:                    mailMessage.SaveAs(strUserSelectedFile, 1)
600:                Case eBatchMode.eSingleEmailToTxt
610:                    mailMessage.SaveAs(strUserSelectedFile, 0)
620:            End Select
            End If
630:    End If

640:    Exit Sub
' Errors raised while saving or converting the file end up here, after any temp file has already
' been written.
Err_Handler:
650:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveEmailToFile")
    End Sub

    ''' <summary>
    ''' Export entry for DOCX.
    ''' </summary>
    Private Sub AsWordDocumentFormatDOCXToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles AsWordDocumentFormatDOCXToolStripMenuItem1.Click
10:     On Error GoTo Err_Handler

20:     SaveEmailToFile(eBatchMode.eSingleEmailToDocx)

30:     Exit Sub
Err_Handler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.AsWordDocumentFormatDOCXToolStripMenuItem1_Click")
    End Sub

    ''' <summary>
    ''' Export entry for the message format (.msg).
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
10:     On Error GoTo Err_Handler

20:     SaveEmailToFile(eBatchMode.eSingleEmailToMsg)

30:     Exit Sub
Err_Handler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.ToolStripMenuItem4_Click")
    End Sub

    ''' <summary>
    ''' Export entry for .eml.
    ''' </summary>
    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem5.Click
10:     On Error GoTo Err_Handler

20:     SaveEmailToFile(eBatchMode.eSingleEmailToEml)

30:     Exit Sub
Err_Handler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.ToolStripMenuItem5_Click")
    End Sub

    ''' <summary>
    ''' Export entry for .mhtml.
    ''' </summary>
    Private Sub ToolStripMenuItem6_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem6.Click
10:     On Error GoTo Err_Handler

20:     SaveEmailToFile(eBatchMode.eSingleEmailToMhtml)

30:     Exit Sub
Err_Handler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.ToolStripMenuItem6_Click")
    End Sub

    ''' <summary>
    ''' Export entry for .html.
    ''' </summary>
    Private Sub ToolStripMenuItem9_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem9.Click
10:     On Error GoTo Err_Handler

20:     SaveEmailToFile(eBatchMode.eSingleEmailToHtml)

30:     Exit Sub
Err_Handler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.ToolStripMenuItem9_Click")
    End Sub

    ''' <summary>
    ''' Export entry for plain text (.txt).
    ''' </summary>
    Private Sub ToolStripMenuItem11_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem11.Click
10:     On Error GoTo Err_Handler

20:     SaveEmailToFile(eBatchMode.eSingleEmailToTxt)

30:     Exit Sub
Err_Handler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.ToolStripMenuItem11_Click")
    End Sub

    ''' <summary>
    ''' Export entry for .rtf.
    ''' </summary>
    Private Sub ToolStripMenuItem10_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem10.Click
10:     On Error GoTo Err_Handler

20:     SaveEmailToFile(eBatchMode.eSingleEmailToRtf)

30:     Exit Sub
Err_Handler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPreviewEmail.ToolStripMenuItem10_Click")
    End Sub
End Class
