' Shows a read-only preview of one mail message and lets the user open or save its attachments or
' export the whole message as a .msg file. The caller sets Uid, UserEmail and EmailFolderPath
' before showing the form. Load hides the message controls and starts BackgroundWorker1, whose
' DoWork fetches the message through the connector registered for UserEmail and fills the browser,
' header boxes and attachment list. RunWorkerCompleted then shows the controls again. The fetched
' message stays in mailMessage, and all later attachment and export handlers read it from there.
Imports GemBox.Email

Public Class frmPreviewEmail
    ''' <summary>
    ''' Uid, UserEmail and EmailFolderPath must be set before the form loads, because Load starts
    ''' the worker that reads them straight away.
    ''' </summary>
    Public Uid As String = ""
    Public UserEmail As String = ""
    Public EmailFolderPath As String = ""

    ''' <summary>
    ''' Stays Nothing until the worker fetches a message, and also when the fetch fails; the save
    ''' handlers test for Nothing before using it.
    ''' </summary>
    Private mailMessage As MailMessage = Nothing

    ''' <summary>
    ''' Looks up the connector in objMailAccountConnectors by UserEmail. When there is no entry, or
    ''' the entry is Nothing, nothing is loaded and the form keeps its waiting text. When the
    ''' message is found, it fills the title, body, From/Subject/To boxes and the attachment list.
    ''' When the message cannot be fetched, the worker is cancelled, the user is told and the form
    ''' closes.
    ''' </summary>
    Private Sub GetSelectedEmailMessageFromListView(Uid As String)
        On Error GoTo L0

        If objMailAccountConnectors.ContainsKey(UserEmail) Then
            Dim objMailAcconuntConnector As c365Connector = objMailAccountConnectors.Item(UserEmail)
            If objMailAcconuntConnector IsNot Nothing Then
                ' Resume Next keeps a failing GetMessage away from the global handler. The
                ' assignment is then skipped, mailMessage stays Nothing and control reaches the
                ' Else branch below.
                On Error Resume Next

                mailMessage = objMailAcconuntConnector.GetMessage(Uid)
                If mailMessage IsNot Nothing Then
                    Dim strTo As String = ""
                    Dim strFrom As String = ""
                    Dim strCC As String = ""
                    Me.Text = mailMessage.Subject


                    ' Error trapping goes back to the handler here, so failures while rendering
                    ' are reported rather than silently skipped.
                    On Error GoTo L0

                    ' An HTML body is preferred and rendered through GetEmbeddedBodyHtml. Plain
                    ' text is made displayable by turning each CRLF into a br tag, e.g. "Hi" &
                    ' vbCrLf & "Bob" becomes "Hi<br>Bob"; a lone LF is left as it is.
                    If Not String.IsNullOrEmpty(mailMessage.BodyHtml) Then
                        wbPreview.DocumentText = mailMessage.GetEmbeddedBodyHtml()
                    Else
                        wbPreview.DocumentText = Replace(mailMessage.BodyText, vbCrLf, "<br>")
                    End If
                    wbPreview.Tag = Uid


                    ' Only the first To address is shown. A double quote followed by an apostrophe
                    ' is removed first, then any remaining double quotes, so a quoted display name
                    ' appears without its quote marks.
                    If mailMessage.To.Count > 0 Then
                        strTo = mailMessage.To(0).ToString.Replace("""'", "").Replace("""", "")
                    End If

                    If mailMessage.From.Count > 0 Then
                        strFrom = mailMessage.From(0).ToString.Replace("""", "")
                    End If

                    If mailMessage.Cc.Count > 0 Then
                        strCC = mGemBoxEmail.GetCCOfMessagePlain(mailMessage)
                    End If

                    ' The sent date is formatted by mGemBoxEmail.GetDateSent and joined to the
                    ' sender, giving text of the form "From: <sender> on <date>".
                    tbFrom.Text = "From: " & strFrom & " on " & mGemBoxEmail.GetDateSent(mailMessage.Date)
                    tbSubject.Text = GetSubject(mailMessage.Subject)
                    tbTo.Text = "To: " & strTo
                    ' The return value is ignored; the call is made only to fill lvFiles and
                    ' ilFiles.
                    GetAttachmentsText(mailMessage)
                Else
                    ' Setting BackgroundWorker1 to Nothing detaches the form's worker field after
                    ' the cancel request, before the message box and Close.
                    Err.Clear()
                    BackgroundWorker1.CancelAsync()
                    BackgroundWorker1 = Nothing
                    MsgBox("Could you open this email message." & vbCrLf &
                           "Most likely, it is corrupted.", vbInformation)
                    Me.Close()
                End If
            End If
        End If
Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.lvEmails_ItemSelectionChanged")

    End Sub

    ''' <summary>
    ''' Trims the subject and falls back to "[No Subject]" when nothing is left, e.g. "  Report "
    ''' gives "Report" and "   " gives "[No Subject]". VB's Trim returns "" for Nothing, so a
    ''' missing subject also gets the fallback.
    ''' </summary>
    Private Function GetSubject(strSubject As String) As String
        On Error GoTo L0
        Dim strFromHTML As String = ""
        Dim strFromTEXT As String = ""
        Dim strResult As String = ""
        Dim strSubject2 As String = strSubject

        strResult = Trim(strSubject2)
        If strResult = "" Then
            strResult = "[No Subject]"
        End If
        GetSubject = strResult
Exit Function
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.GetSubject")
    End Function

    ''' <summary>
    ''' Rebuilds lvFiles and ilFiles from the message's attachments, listing only parts whose
    ''' disposition is Attachment, so inline parts are left out. The result is the file name of the
    ''' last row added. It is "" when no part qualifies, and Nothing when the message has no
    ''' attachments, because that exit happens before the "" assignment.
    ''' </summary>
    Private Function GetAttachmentsText(mailMessage2 As MailMessage) As String
        On Error GoTo L2

        Dim objMgGemBoxMessage2 As AttachmentCollection = Nothing
        Dim lstViewItemattachement As ListViewItem = Nothing
        Dim strSenderEmailAddress As String = ""
        Dim strExtension As String = ""
        Dim strExtensionWithoutDot As String = ""
        Dim strAttachmentName As String = ""

        ' Both lists are cleared first so a reload never keeps rows or icons from an earlier
        ' message.
        lvFiles.Items.Clear()
        ilFiles.Images.Clear()

        objMgGemBoxMessage2 = mailMessage2.Attachments
        If objMgGemBoxMessage2.Count = 0 Then
            ReleaseCOM(objMgGemBoxMessage2, True)
            objMgGemBoxMessage2 = Nothing
            Exit Function
        End If

        GetAttachmentsText = ""
        For Each objInlineAttachment2 As Attachment In objMgGemBoxMessage2.Where(Function(a) a.DispositionType = Mime.ContentDispositionType.Attachment)
            strAttachmentName = objInlineAttachment2.FileName
            ' Each row's key is its file name, so a second attachment with the same name is
            ' skipped and appears only once.
            If lvFiles.Items.ContainsKey(strAttachmentName) = False Then
                strExtension = mFileHandling.GetExtensionNameFromFileName(strAttachmentName)
                strExtensionWithoutDot = mFileHandling.GetExtensionNameWithoutDotFromFileName(strAttachmentName)

                ' The icon for an extension is fetched once and cached in ilFiles. Under Resume
                ' Next, a failed shell lookup makes the following Add fail too, and the non-zero
                ' Err then adds the blank resource image under the same key.
                If ilFiles.Images.ContainsKey(strExtension) = False Then
                    Dim m_SmallIcon As System.Drawing.Icon
                    On Error Resume Next
                    m_SmallIcon = FileAssociatedIcon.GetIconForExtension(strExtension, ShellIconSize.SmallIcon)
                    ilFiles.Images.Add(strExtensionWithoutDot, m_SmallIcon)

                    If Err.Number <> 0 Then
                        ilFiles.Images.Add(strExtensionWithoutDot, My.Resources.Resource1.blank)
                    End If
                    Err.Clear()
                End If


                GetAttachmentsText = objInlineAttachment2.FileName
                ' Key and text are both the file name, and the image key is the extension without
                ' its dot, which links each row to the icon added above.
                lstViewItemattachement = lvFiles.Items.Add(GetAttachmentsText, GetAttachmentsText, strExtensionWithoutDot)
            End If

            ReleaseCOM(objInlineAttachment2, True)
            objInlineAttachment2 = Nothing
        Next

        ReleaseCOM(objMgGemBoxMessage2, True)
        objMgGemBoxMessage2 = Nothing

Exit Function
L2:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.GetAttachmentsText")
    End Function

    ''' <summary>
    ''' Shows or hides the controls that only make sense once a message is loaded: save, print, To
    ''' and From.
    ''' </summary>
    Private Sub LoadingControls(blnShow As Boolean)
        cmdSaveAsMsgEmail.Visible = blnShow
        cmdPrint.Visible = blnShow
        tbTo.Visible = blnShow
        tbFrom.Visible = blnShow
    End Sub
    ''' <summary>
    ''' The order matters: controls are hidden and the waiting text is set before the worker starts,
    ''' so the user never sees empty header fields.
    ''' </summary>
    Private Sub frmPreviewEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo L0
        LoadingControls(False)


        tbFolder.Text = "Account Folder : " & UserEmail & "\" & EmailFolderPath


        tbSubject.Text = "Please wait... Loading preview"

        BackgroundWorker1.RunWorkerAsync()
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.frmPreviewEmail_Load")
    End Sub

    Private Sub lvFiles_DoubleClick(sender As Object, e As EventArgs) Handles lvFiles.DoubleClick
        subOpenSelectedAttachment()
    End Sub
    ''' <summary>
    ''' The context menu opens only on a right-click. Open is hidden when more than one row is
    ''' selected, because opening works only on a single selection.
    ''' </summary>
    Private Sub lvFiles_MouseClick(sender As Object, e As MouseEventArgs) Handles lvFiles.MouseClick
        On Error GoTo L0
        If e.Button = MouseButtons.Right Then
            If lvFiles.SelectedItems.Count > 1 Then
                OpenToolStripMenuItem.Visible = False
            Else
                OpenToolStripMenuItem.Visible = True
            End If
            cmsAttachments.Show(sender, e.Location)
        End If
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.lvFiles_MouseClick")
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        subOpenSelectedAttachment()
    End Sub

    ''' <summary>
    ''' Acts only when exactly one row is selected. It puts the row text into the [ATTACHMENT_NAME]
    ''' placeholder of the warning and opens the attachment only when the user answers Yes.
    ''' </summary>
    Private Sub subOpenSelectedAttachment()
        On Error GoTo L0
        Dim strSelectAttachmentName As String = ""
        Dim strMessageBoxContent As String = "You should only open attachments from a trustworthy source." & vbCrLf & vbCrLf &
                    "Attachment: [ATTACHMENT_NAME] " & vbCrLf & vbCrLf &
                    "Would you like to open the file anyway?"
        If lvFiles.SelectedItems.Count = 1 Then
            strSelectAttachmentName = lvFiles.SelectedItems(0).Text
            Dim YesNoDialog As MsgBoxResult = MsgBox(Replace(strMessageBoxContent, "[ATTACHMENT_NAME]", strSelectAttachmentName), MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If YesNoDialog = MsgBoxResult.Yes Then
                OpenAttachmentDirectly(mailMessage, strSelectAttachmentName)
            End If
        End If
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.subOpenSelectedAttachment")
    End Sub

    ''' <summary>
    ''' Finds the first Attachment-disposition part whose file name equals the chosen row text and
    ''' saves it into the temp subfolder. It then hands the saved file to ExecuteShell. When no part
    ''' matches, strTempDestination stays "", FileExists fails and nothing is launched.
    ''' </summary>
    Private Sub OpenAttachmentDirectly(mailMessage2 As MailMessage, strSelectAttachmentName As String)
        On Error GoTo L2


        Dim objMgGemBoxMessage2 As AttachmentCollection = Nothing
        Dim strAttachmentSaveFullPathFile As String = ""
        Dim strTempDestination As String = ""
        Dim strAttachmentFullTempPath As String = ""
        Dim strAttachmentName As String = ""

        objMgGemBoxMessage2 = mailMessage2.Attachments
        strAttachmentFullTempPath = mFileHandling.GetWindowsTempPTPCSubFolder()

        If objMgGemBoxMessage2.Count = 0 Then
            ReleaseCOM(objMgGemBoxMessage2, True)
            objMgGemBoxMessage2 = Nothing
            Exit Sub
        End If

        For Each objInlineAttachment2 As Attachment In objMgGemBoxMessage2.Where(Function(a) a.DispositionType = Mime.ContentDispositionType.Attachment)
            strAttachmentName = objInlineAttachment2.FileName
            If strSelectAttachmentName = strAttachmentName Then
                strTempDestination = fncClearEndSlash(strAttachmentFullTempPath) & "\" & System.IO.Path.GetFileName(objInlineAttachment2.FileName)
                ' A file left over from an earlier open is deleted under Resume Next, so a
                ' deletion failure, e.g. a file still held open, does not reach the handler.
                On Error Resume Next

                If My.Computer.FileSystem.FileExists(strTempDestination) Then
                    mFileHandling.DeleteFileIOWithoutConfirmation(strTempDestination)
                End If
                Err.Clear()
                On Error GoTo L2
                ' If the old file still exists after the delete attempt, a six-character random
                ' name plus the original extension is used instead. For example, "report.pdf"
                ' becomes a random six-character name ending in ".pdf", so the save cannot collide
                ' with it.
                If My.Computer.FileSystem.FileExists(strTempDestination) Then
                    strTempDestination = fncClearEndSlash(strAttachmentFullTempPath) & "\" & mFileHandling.GenerateRandomString(6) & mFileHandling.GetExtensionNameFromFileName(System.IO.Path.GetFileName(objInlineAttachment2.FileName))
                End If

                ' Exit For stops at the first matching name, so the ReleaseCOM call below is
                ' skipped for the matched attachment.
                objInlineAttachment2.Save(strTempDestination)
                Exit For
            End If

            ReleaseCOM(objInlineAttachment2, True)
            objInlineAttachment2 = Nothing
        Next

        ReleaseCOM(objMgGemBoxMessage2, True)
        objMgGemBoxMessage2 = Nothing

        If My.Computer.FileSystem.FileExists(strTempDestination) Then
            mFileHandling.ExecuteShell(strTempDestination)
        End If
Exit Sub
L2:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.OpenAttachmentDirectly")
    End Sub

    ''' <summary>
    ''' With several rows selected, it asks for a folder and passes all their names to
    ''' SaveAttachments. Otherwise it uses the first selected row and asks for a file path. The
    ''' suggested name is the row text passed through GetContentBeforePhraseRev with " (" and then
    ''' trimmed. An empty result from either dialog means the user cancelled.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        On Error GoTo L0

        Dim strDestination As String = ""
        Dim lstAttachmentsToSave As New List(Of String)
        Dim lvItemAttachments As ListViewItem = Nothing
        If mailMessage IsNot Nothing Then
            If lvFiles.SelectedItems.Count > 1 Then
                For Each lvItemAttachments In lvFiles.SelectedItems
                    lstAttachmentsToSave.Add(lvItemAttachments.Text)
                Next
                strDestination = BrowserForFolder()
                If strDestination = "" Then
                    Exit Sub
                End If
            Else
                lvItemAttachments = lvFiles.SelectedItems(0)
                lstAttachmentsToSave.Add(lvItemAttachments.Text)
                strDestination = SaveFileToDisk("*.*|*.*", Trim(mFileHandling.GetContentBeforePhraseRev(lvItemAttachments.Text, " (")))
            End If
            If strDestination = "" Then
                Exit Sub
            End If
            SaveAttachments(mailMessage, lstAttachmentsToSave, strDestination)
        End If
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.SaveAsToolStripMenuItem_Click")
    End Sub

    ''' <summary>
    ''' strDestination may be a folder or a file path. When the folder exists, each match is written
    ''' as folder\filename; otherwise the destination itself is used as the target file. Unlike the
    ''' other loops, this one does not filter by disposition, so any part whose name is in the list
    ''' is saved.
    ''' </summary>
    Private Sub SaveAttachments(mailMessage2 As MailMessage, lstAttachmentsToSave As List(Of String), strDestination As String)
        On Error GoTo L0

        Dim objMgGemBoxMessage2 As AttachmentCollection = Nothing
        Dim strAttachmentName As String = ""
        Dim strTempDestination2 As String = ""
        Dim strAttachmentFullTempPath As String = ""

        objMgGemBoxMessage2 = mailMessage2.Attachments

        If My.Computer.FileSystem.DirectoryExists(strDestination) Then
            strAttachmentFullTempPath = fncClearEndSlash(strDestination) & "\"
        End If

        If objMgGemBoxMessage2.Count = 0 Then
            ReleaseCOM(objMgGemBoxMessage2, True)
            objMgGemBoxMessage2 = Nothing
            Exit Sub
        End If

        strAttachmentName = ""
        For Each objInlineAttachment2 As Attachment In objMgGemBoxMessage2
            strAttachmentName = objInlineAttachment2.FileName
            If lstAttachmentsToSave.Contains(strAttachmentName) Then
                If strAttachmentFullTempPath <> "" Then
                    strTempDestination2 = strAttachmentFullTempPath & System.IO.Path.GetFileName(objInlineAttachment2.FileName)
                Else
                    strTempDestination2 = strDestination
                End If

                objInlineAttachment2.Save(strTempDestination2)
            End If

            ReleaseCOM(objInlineAttachment2, True)
            objInlineAttachment2 = Nothing
        Next

        ReleaseCOM(objMgGemBoxMessage2, True)
        objMgGemBoxMessage2 = Nothing


        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.SaveAttachments")
    End Sub
    ''' <summary>
    ''' Repeats the save dialog until the user confirms or cancels. A cancel returns "", and an
    ''' accepted path also stores its folder in objUISettings as the next start folder. Err 5, which
    ''' the message reports as an over-long path, is retried with a warning while intErrCounter is
    ''' 0, 1 or 2; a fourth occurrence goes to L1. After L1 the function returns Nothing, which
    ''' callers' = "" tests treat as a cancel.
    ''' </summary>
    Public Function SaveFileToDisk(strFilter As String, Optional filename As String = "") As String

        On Error GoTo L9

        Dim strGetFileNamePathWithoutOverwriting As String = ""
        Dim intErrCounter As Integer = 0

        While True
            ' The stored folder is used only when it still exists, so a removed folder leaves the
            ' dialog at its default location.
            If My.Computer.FileSystem.DirectoryExists(mGlobal.objUISettings.EmailDestinationFolder) Then
                SaveFileDialog1.InitialDirectory = mGlobal.objUISettings.EmailDestinationFolder
            End If
            SaveFileDialog1.Filter = strFilter
            SaveFileDialog1.FileName = filename

            On Error Resume Next
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                mGlobal.objUISettings.EmailDestinationFolder = mFileHandling.fncGetFolderPath(SaveFileDialog1.FileName)
                mGlobal.objUISettings.SaveUICommon()
                On Error Resume Next

                strGetFileNamePathWithoutOverwriting = SaveFileDialog1.FileName
                If Err.Number = 5 Then
                    If intErrCounter <= 2 Then
                        Err.Clear()
                        intErrCounter = intErrCounter + 1
                        MsgBox(filename & vbCrLf & vbCrLf & "Path is too long. Try with a shorter name.", vbExclamation)
                    Else
                        GoTo L1
                    End If
                Else
                    ' Any other error skips the retry loop and goes to the global handler.
                    If Err.Number <> 0 Then
                        GoTo L9
                    End If
                    Exit While
                End If
            Else
                Exit While
            End If
        End While

        Err.Clear()
        SaveFileToDisk = strGetFileNamePathWithoutOverwriting
Exit Function
L1:

        MsgBox("Cannot Output because of the following error:" & vbCrLf & Err.Description, vbCritical)
        Err.Clear()
        Exit Function
L9:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.SaveFileToDisk")

    End Function
    ''' <summary>
    ''' Returns the chosen folder, or "" when the dialog is cancelled; the callers rely on "" to
    ''' stop.
    ''' </summary>
    Public Function BrowserForFolder() As String

        On Error GoTo L0

        Dim strFolderLocation As String = ""
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.Description = "Select a file folder to save the attachments to"
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            strFolderLocation = FolderBrowserDialog1.SelectedPath
        End If

        BrowserForFolder = strFolderLocation

Exit Function
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.BrowserForFolder")
    End Function

    ''' <summary>
    ''' Asks for a folder and saves every attachment there; a cancelled dialog leaves the files
    ''' untouched.
    ''' </summary>
    Private Sub SaveAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAllToolStripMenuItem.Click
        On Error GoTo L0

        Dim strDestination As String = ""
        Dim lvItemAttachments As ListViewItem = Nothing
        If mailMessage IsNot Nothing Then
            strDestination = BrowserForFolder()
            If strDestination = "" Then
                Exit Sub
            End If
            SaveAllAttachments(mailMessage, strDestination)
        End If

        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.SaveAllToolStripMenuItem_Click")
    End Sub
    ''' <summary>
    ''' Saves each Attachment-disposition part as folder\filename. If the folder does not exist, the
    ''' prefix stays "", so bare file names are passed to Save.
    ''' </summary>
    Private Sub SaveAllAttachments(mailMessage2 As MailMessage, strDestination As String)
        On Error GoTo L0

        Dim objMgGemBoxMessage2 As AttachmentCollection = Nothing
        Dim strAttachmentName As String = ""
        Dim strTempDestination2 As String = ""
        Dim strAttachmentFullTempPath As String = ""

        objMgGemBoxMessage2 = mailMessage2.Attachments

        If My.Computer.FileSystem.DirectoryExists(strDestination) Then
            strAttachmentFullTempPath = fncClearEndSlash(strDestination) & "\"
        End If

        If objMgGemBoxMessage2.Count = 0 Then
            ReleaseCOM(objMgGemBoxMessage2, True)
            objMgGemBoxMessage2 = Nothing
            Exit Sub
        End If

        For Each objInlineAttachment2 As Attachment In objMgGemBoxMessage2.Where(Function(a) a.DispositionType = Mime.ContentDispositionType.Attachment)
            strTempDestination2 = strAttachmentFullTempPath & System.IO.Path.GetFileName(objInlineAttachment2.FileName)
            objInlineAttachment2.Save(strTempDestination2)

            ReleaseCOM(objInlineAttachment2, True)
            objInlineAttachment2 = Nothing
        Next

        ReleaseCOM(objMgGemBoxMessage2, True)
        objMgGemBoxMessage2 = Nothing

        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.SaveAllAttachments 2")
    End Sub

    Private Sub cmdSaveAsPdfEmail_Click(sender As Object, e As EventArgs) Handles cmdSaveAsMsgEmail.Click
        SaveEmailToMsgFile()
    End Sub

    ''' <summary>
    ''' Returns early when IsValidCall is False or no message is loaded. It suggests a default name
    ''' from GetDefaultNameForDocument. It then drops any extension the user typed, shortens the
    ''' name with GetFileName250characters and appends ".msg". Finally
    ''' GetFileNamePathWithoutOverwriting adjusts the path before the message is written. For
    ''' example, a chosen "C:\Out\Mail.msg" becomes "C:\Out\Mail" and then "C:\Out\Mail.msg", so the
    ''' extension appears exactly once.
    ''' </summary>
    Private Sub SaveEmailToMsgFile()
        On Error GoTo L0

        If IsValidCall() = False Then
            Exit Sub
        End If
        If mailMessage IsNot Nothing Then

            Dim strSaveAttachmentFullPathFile As String = ""

            strSaveAttachmentFullPathFile = Trim(AskForFilePathToSave(mDeriveNameFromOutlookItem.GetDefaultNameForDocument(mailMessage)))
            If strSaveAttachmentFullPathFile <> "" Then
                strSaveAttachmentFullPathFile = mFileHandling.GetFilePathWithoutExtension(strSaveAttachmentFullPathFile)
                strSaveAttachmentFullPathFile = mFileHandling.GetFileName250characters(strSaveAttachmentFullPathFile)
                strSaveAttachmentFullPathFile = fncClearEndSlash(strSaveAttachmentFullPathFile) & ".msg"
                strSaveAttachmentFullPathFile = mFileHandling.GetFileNamePathWithoutOverwriting(strSaveAttachmentFullPathFile)

                mGemBoxEmail.SaveToMsgFromMessage(mailMessage, strSaveAttachmentFullPathFile)
            End If
        End If

        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.SaveEmailToMsgFile")
    End Sub
    ''' <summary>
    ''' A thin wrapper that fixes the dialog filter to .msg files. It returns "" on cancel, or
    ''' Nothing after a dialog error.
    ''' </summary>
    Function AskForFilePathToSave(Optional filename As String = "") As String
        Dim strFilePathToSave As String = ""
        On Error GoTo L0

        strFilePathToSave = SaveFileToDisk("Microsoft MSG format (*.msg)|*.msg", filename)

        AskForFilePathToSave = strFilePathToSave

        Exit Function
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.OpenFileFromDisk")
    End Function

    ''' <summary>
    ''' Prints whatever the browser is currently showing through its own print dialog.
    ''' </summary>
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        On Error GoTo L0

        wbPreview.ShowPrintDialog()

        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.cmdPrint_Click")
    End Sub

    ''' <summary>
    ''' Runs the whole fetch and render step from the worker; Uid is read when the worker starts.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        On Error GoTo L0

        GetSelectedEmailMessageFromListView(Uid)
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.BackgroundWorker1_DoWork")
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        On Error GoTo L0

        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.BackgroundWorker1_ProgressChanged")
    End Sub

    ''' <summary>
    ''' Shows the message controls again. When no attachment rows were added, it removes the list
    ''' from the layout, moves the browser to column 0, row 3 with a row span of 2, and fills the
    ''' cell, so the body takes over the attachment area.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        On Error GoTo L0


        'Loading Controls again
        LoadingControls(True)

        If lvFiles.Items.Count = 0 Then
            tlpMessageDetail.Controls.Remove(lvFiles)
            lvFiles.Visible = False
            tlpMessageDetail.Controls.Remove(wbPreview)
            tlpMessageDetail.Controls.Add(wbPreview, 0, 3)
            tlpMessageDetail.SetRowSpan(wbPreview, 2)
            wbPreview.Dock = DockStyle.Fill
        End If

        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmPreviewEmail.BackgroundWorker1_RunWorkerCompleted")

    End Sub

End Class
