' Drives the MBOX viewer on this form in three steps. The open button adds the chosen .mbox files
' to lvMbox, keyed by full path, without reading them. Selecting one of those items loads the
' whole file into the shared messages field with MailMessageCollection.Load and fills lvEmails
' with one row per message. Selecting a row then takes the message at the same index in messages
' and fills the preview, header boxes and attachment panel. Rows are appended in message order, so
' row n is message n even when loading stops early. Every routine sends failures to
' subGlobalErrorHandler with its own name.
Imports System.IO
Imports GemBox
Imports GemBox.Email
Imports GemBox.Email.Smtp
Imports GemBox.Email.Pop3
Imports GemBox.Email.Imap

Imports System.Drawing

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lets the user pick one or more .mbox files and adds each one that still exists on disk. A
    ''' path already used as a key in lvMbox is skipped, so picking the same file again adds
    ''' nothing.
    ''' </summary>
    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
10:     On Error GoTo PROC_ERR

20:     Dim objFilePath() As String = Nothing
30:     Dim strPSTFilePath As String = ""

        'Add MBOX Email to Listview
40:     objFilePath = OpenFileFromDisk("MBOX File (*.mbox)|*.mbox")

50:     If objFilePath Is Nothing = False Then
60:         If objFilePath.Count = 0 Then
                ' A selection with no files ends here; a Nothing result never reaches this test
                ' because the outer check fails first.
                Exit Sub
            Else
70:             For Each strPSTFilePath In objFilePath
80:                 If My.Computer.FileSystem.FileExists(strPSTFilePath) = True Then
90:                     If lvMbox.Items.ContainsKey(strPSTFilePath) = False Then
100:                        LoadPST(strPSTFilePath)
                        End If
                    End If
                Next
            End If
        End If

' The normal exit sits before PROC_ERR, so the handler runs only after an error jump.
PROC_EXIT:
150:    Exit Sub

' Erl returns the numeric label of the failing statement, which is why each statement carries one.
PROC_ERR:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdOpen_Click")
    End Sub
    ''' <summary>
    ''' Registers an MBOX file in lvMbox without parsing it. The item key is the full path, which
    ''' cmdOpen_Click checks with ContainsKey and ListEmailsInLV reads back through Name. The text
    ''' is "name (folder)" and Tag holds the bare file name; parsing waits until the item is
    ''' selected.
    ''' </summary>
    Private Sub LoadPST(strPSTFilePath As String)
10:     On Error GoTo PROC_ERR

40:     If My.Computer.FileSystem.FileExists(strPSTFilePath) = False Then
            ' A file that has vanished since it was chosen is ignored, and the opened-count label
            ' keeps its old value.
            Exit Sub
        End If

150:    Dim objAddPST As ListViewItem = Nothing
170:    Dim intItemsCount As Integer = 0
180:    Dim strActiveFolderPath As String = ""
190:    Dim intEmailCount As Integer = 0

200:    Dim objSelectedNode As Object = Nothing

210:    objAddPST = lvMbox.Items.Add(strPSTFilePath,
                                     mFileHandling.fncGetFileName(strPSTFilePath) & " (" & mFileHandling.fncGetFolderPath(strPSTFilePath) & ")",
                                     "mbox")

220:    objAddPST.Tag = mFileHandling.fncGetFileName(strPSTFilePath)

        'Show the count of PSTs opened
790:    lblPSTsOpened.Text = "MBOXs Opened: " & lvMbox.Items.Count

PROC_EXIT:
800:    Exit Sub

PROC_ERR:
810:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.LoadPST")
    End Sub

    ''' <summary>
    ''' ItemSelectionChanged is raised on deselection as well as selection; in both cases e.Item is
    ''' passed on and its file is loaded again.
    ''' </summary>
    Private Sub lvMbox_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvMbox.ItemSelectionChanged
        ListEmailsInLV(e.Item)
    End Sub
    ''' <summary>
    ''' Reloads the whole MBOX named by the item's key into messages, then builds lvEmails rows with
    ''' the columns Subject, attachment count, From, To, CC and Sent. A wait panel with a progress
    ''' bar covers the list while this runs. Rows go into a temporary list and are added with one
    ''' AddRange rather than one Add per message. blnCancelLoading is reset here and checked on each
    ''' pass. The count label uses the plural only above one: 3 gives "3 Emails", while both 1 and 0
    ''' give the singular form.
    ''' </summary>
    Private Sub ListEmailsInLV(objSelectedNode As ListViewItem)
10:     On Error GoTo PROC_ERR

20:     lblActiveFolder.Text = "MBOX:" & objSelectedNode.Text

30:     blnCancelLoading = False

40:     Dim intAttachmentsCount As Integer = 0
50:     Dim strPSTPath As String = ""
60:     Dim intEmailCount As Integer = 0
70:     Dim strMsgImgKey As String = ""

80:     lvEmails.Items.Clear()

        'Get the path of the folder
90:     strPSTPath = objSelectedNode.Name

100:    If My.Computer.FileSystem.FileExists(strPSTPath) = False Then
            ' Returning here happens after lvEmails has been cleared, so a missing file shows an
            ' empty list.
            Exit Sub
        End If

        'Populate logic
110:    messages = MailMessageCollection.Load(strPSTPath)

        'Count the number of emails inside the folder
120:    intEmailCount = messages.Count
130:    lvEmails.Tag = strPSTPath

        'Below code shows 1 email if count is 1
140:    Dim strEmailLabel As String = ""

150:    If intEmailCount > 1 Then
160:        strEmailLabel = intEmailCount & " Emails"
        Else
180:        strEmailLabel = intEmailCount & " Email"
        End If

200:    lblFolderName.Text = objSelectedNode.Text & " - " & strEmailLabel

        'Reset the email preview area
210:    resetEmailPreview()

220:    If intEmailCount > 0 Then
            'Show the loading UI Screen 
230:        Me.tblRight.Panel1.Controls.Add(Me.tlpFolderWait)
240:        Me.tlpFolderWait.Dock = DockStyle.Fill
250:        Me.tlpFolderWait.Visible = True
260:        Me.tlpFolder.Visible = False

            'Set the progress bar
270:        pbLoadingFolder.Maximum = intEmailCount
280:        pbLoadingFolder.Visible = True
290:        lblLoadingFolder.Visible = True
300:        cbCancelLoading.Visible = True

            'Add all items to the list view
310:        Dim objAddEmail As ListViewItem = Nothing
320:        Dim intCount As Integer = 0
330:        Dim strEmailTo As String = ""
340:        Dim strEmailCC As String = ""
350:        Dim strEmailSent As String = ""
360:        Dim strEmailFrom As String = ""
370:        Dim strAttachments As String = ""
380:        Dim strEmailSubject As String = ""

390:        Dim objListViewCollection As New List(Of ListViewItem)

400:        For Each email As MailMessage In messages
410:            If blnCancelLoading = True Then
                    ' After a cancel, the rows built so far are still added below, and the wait
                    ' panel is swapped back for tlpFolder.
                    Exit For
                End If

420:            intCount += 1
430:            pbLoadingFolder.Value = intCount

                'Get the attachments count of the email
440:            intAttachmentsCount = GetAttachmentsCount(email)

                'Set the message image of the list view
450:            If intAttachmentsCount = 0 Then
460:                strMsgImgKey = "mail"
                Else
480:                strMsgImgKey = "mail_attach"
                End If

                'Get the other message info
                strEmailTo = ""
500:            If email.To.Count > 0 Then
510:                strEmailTo = email.To(0).ToString()
                End If
530:            If strEmailTo = "" Then
                    ' The same single-space substitution is applied to every column value that
                    ' follows, so no cell is an empty string.
                    strEmailTo = " " 'Keep min width of message TO
                End If

540:            strEmailCC = mGemBoxEmail.GetCCOfMessage(email)
550:            If strEmailCC = "" Then
                    strEmailCC = " "
                End If

560:            strEmailSubject = email.Subject
570:            If strEmailSubject = "" Then
                    strEmailSubject = " "
                End If

                ' From, CC and the sent date come from mGemBoxEmail helpers, so their text format
                ' is decided there, not in this loop.
                strEmailFrom = mGemBoxEmail.GetFromOfMessage(email)
610:            If strEmailFrom = "" Then
                    strEmailFrom = " "
                End If

620:            strEmailSent = mGemBoxEmail.GetDateSent(email)
630:            If strEmailSent = "" Then
                    strEmailSent = " "
                End If

640:            strAttachments = GetAttachmentsInfoListView(intAttachmentsCount)
650:            If strAttachments = "" Then
                    ' GetAttachmentsInfoListView returns an empty string for a count of zero, so
                    ' messages without attachments show a blank cell here instead of "0".
                    strAttachments = " "
                End If

                'Add email to the view
660:            objAddEmail = New ListViewItem _
                        ({strEmailSubject,
                          strAttachments,
                          strEmailFrom,
                          strEmailTo,
                          strEmailCC,
                          strEmailSent
                          })

670:            objAddEmail.ImageKey = strMsgImgKey

                'Added this code for checked items
680:            objAddEmail.Checked = True

690:            objListViewCollection.Add(objAddEmail)

                'Release COM Objects
700:            ReleaseCOM(email, True)
710:            email = Nothing
            Next email

            ' Add items in bulk
730:        If objListViewCollection.Count > 0 Then
740:            lvEmails.Items.AddRange(objListViewCollection.ToArray())
            End If

            'Hide the loading bar
760:        pbLoadingFolder.Visible = False
770:        lblLoadingFolder.Visible = False
780:        cbCancelLoading.Visible = False

790:        objListViewCollection.Clear()
800:        objListViewCollection = Nothing

            'Remove the loading UI Screen
810:        Me.tblRight.Panel1.Controls.Add(Me.tlpFolder)
820:        Me.tlpFolder.Dock = DockStyle.Fill
830:        Me.tlpFolder.Visible = True
840:        Me.tlpFolderWait.Visible = False
        End If

860:    lblActiveFolder.Text = "MBOX: " & strPSTPath

PROC_EXIT:
870:    Exit Sub

PROC_ERR:
880:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ListEmailsInLV")
    End Sub
    ''' <summary>
    ''' Follows Parent links up from the given node and returns the topmost ancestor, or the node
    ''' itself when it has no parent. If an error reaches the handler, the function falls through
    ''' and returns Nothing.
    ''' </summary>
    Private Function FindRootNode(ByVal treeNode As TreeNode) As TreeNode
10:     On Error GoTo PROC_ERR

20:     While treeNode.Parent IsNot Nothing
30:         treeNode = treeNode.Parent
        End While

50:     Return treeNode

PROC_EXIT:
60:     Exit Function

PROC_ERR:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.FindRootNode")
    End Function
    ''' <summary>
    ''' Counts only parts whose disposition is Attachment, so inline parts are not included. The
    ''' result picks the row icon, "mail_attach" above zero, and feeds the attachment column. If an
    ''' error is handled, the function returns the Integer default of 0.
    ''' </summary>
    Private Function GetAttachmentsCount(objEmail As MailMessage) As Integer
10:     On Error GoTo PROC_ERR

20:     Dim intCount As Integer = 0
30:     Dim colAttachmentsAll As AttachmentCollection = Nothing

40:     colAttachmentsAll = objEmail.Attachments

50:     For Each objAttachment In colAttachmentsAll.Where(Function(a) a.DispositionType = Mime.ContentDispositionType.Attachment)
60:         intCount += 1
        Next

        'Release COM Objects
80:     ReleaseCOM(colAttachmentsAll, True)
90:     colAttachmentsAll = Nothing

100:    Return intCount

PROC_EXIT:
110:    Exit Function

PROC_ERR:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.GetAttachmentsCount")
    End Function
    ''' <summary>
    ''' Turns the count into column text: 0 gives an empty string and 3 gives "3" through implicit
    ''' Integer-to-String conversion.
    ''' </summary>
    Private Function GetAttachmentsInfoListView(intAttachmentsCount As Integer) As String
10:     On Error GoTo PROC_ERR

20:     Dim strAttachmensInfo As String = ""

30:     If intAttachmentsCount > 0 Then
40:         strAttachmensInfo = intAttachmentsCount
        End If

60:     Return strAttachmensInfo

PROC_EXIT:
70:     Exit Function

PROC_ERR:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.GetAttachmentsInfoListView")
    End Function

    ''' <summary>
    ''' Clears the previously selected message first. When preview is on, it takes
    ''' messages(e.ItemIndex), which relies on row order matching message order. The body is shown
    ''' as HTML with embedded resources when BodyHtml has text, and as plain text otherwise. CC is
    ''' copied from the row's fifth column, so a blank CC shows the single-space placeholder. The
    ''' layout block then keeps or removes lvFiles depending on whether it holds items after
    ''' GetAttachmentsText.
    ''' </summary>
    Private Sub lvEmails_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvEmails.ItemSelectionChanged
10:     On Error GoTo PROC_ERR

        'Release COM Objects
20:     ReleaseCOM(objSelectedEmail, True)
30:     objSelectedEmail = Nothing

40:     If chkEmailPreview.Checked = False Then
            ' With preview off, objSelectedEmail has already been cleared, and the preview and
            ' layout keep whatever they showed before.
            Exit Sub
        End If
50:     If messages Is Nothing = False Then
60:         objSelectedEmail = messages(e.ItemIndex)

70:         If objSelectedEmail Is Nothing = False Then
80:             Dim strTo As String = ""
90:             Dim strFrom As String = ""

100:            On Error GoTo PROC_ERR

                'fill email body
110:            If String.IsNullOrEmpty(objSelectedEmail.BodyHtml) = False Then
120:                wbPreview.DocumentText = objSelectedEmail.GetEmbeddedBodyHtml()
                Else
140:                wbPreview.DocumentText = objSelectedEmail.BodyText
                End If

160:            wbPreview.Tag = e.Item.Name

                'Fill the TO address
170:            If objSelectedEmail.To.Count > 0 Then
180:                strTo = GetToOfMessage(objSelectedEmail)
                End If

                'Set FROM address
200:            If objSelectedEmail.From.Count > 0 Then
210:                strFrom = GetFromOfMessage(objSelectedEmail)
                End If

                ' The sent date is joined to the From line only when the helper returns text.
                Dim strDateSent As String = ""
                strDateSent = GetDateSent(objSelectedEmail)
                ' This gives "From: x on <date>" when a date exists, and just "From: x" when the
                ' helper returns an empty string.
                If strDateSent <> "" Then strDateSent = " on " & strDateSent
230:            tbFrom.Text = "From: " & strFrom & strDateSent
240:            tbSubject.Text = objSelectedEmail.Subject
250:            tbTo.Text = "To: " & strTo
260:            tbCC.Text = "CC: " & e.Item.SubItems(4).Text

                'Show attachments
270:            GetAttachmentsText(objSelectedEmail)
            End If

            'Adjust the email preview panel as per attachements list view visibility
290:        If lvFiles.Items.Count = 0 Then
                'If attachments are not there, remove attachments list
300:            If tlpMessageDetail.Controls.Contains(lvFiles) = True Then tlpMessageDetail.Controls.Remove(lvFiles)
330:            lvFiles.Visible = False

                'Make preview panel full length of the screen
340:            tlpMessageDetail.Controls.Add(wbPreviewPanel, 0, 2)
350:            tlpMessageDetail.SetRowSpan(wbPreviewPanel, 2)
360:            wbPreviewPanel.Dock = DockStyle.Fill
            Else
                'If attachments are there, display them and shrink the email preview to show them both
380:            If tlpMessageDetail.Controls.Contains(lvFiles) = False Then tlpMessageDetail.Controls.Remove(wbPreviewPanel)
410:            tlpMessageDetail.Controls.Add(lvFiles, 0, 2)
420:            tlpMessageDetail.Controls.Add(wbPreviewPanel, 0, 3)
430:            tlpMessageDetail.SetRowSpan(wbPreviewPanel, 1)
440:            wbPreviewPanel.Dock = DockStyle.Fill
450:            lvFiles.Dock = DockStyle.Fill
460:            lvFiles.Visible = True
            End If
        End If

PROC_EXIT:
490:    Exit Sub

PROC_ERR:
500:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.lvEmails_ItemSelectionChanged")
    End Sub
    ''' <summary>
    ''' Empties the browser text and Tag, the From, Subject and To boxes, the attachment list and
    ''' its image list, and drops objSelectedEmail. ListEmailsInLV calls it before listing a new
    ''' MBOX, so the preview never shows a message from the previously loaded file.
    ''' </summary>
    Private Sub resetEmailPreview()
10:     On Error GoTo PROC_ERR

20:     wbPreview.DocumentText = ""
30:     wbPreview.Tag = ""

40:     tbFrom.Text = ""
50:     tbSubject.Text = ""
60:     tbTo.Text = ""
        lvFiles.Items.Clear()
        ilFiles.Images.Clear()

80:     objSelectedEmail = Nothing

PROC_EXIT:
90:     Exit Sub

PROC_ERR:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.resetEmailPreview")
    End Sub

    ''' <summary>
    ''' Writes each Attachment-disposition part of the message into strDestination. Path.GetFileName
    ''' keeps only the name part of the stored FileName, so "dir\report.pdf" becomes "report.pdf".
    ''' Each path is then passed through mFileHandling to shorten it if too long and to apply the
    ''' overwrite/rename policy before Save. When strDestination is not an existing folder,
    ''' strDestFolder stays empty and each attachment is saved under its bare file name. A message
    ''' with no attachments at all releases the collection and returns before the loop.
    ''' </summary>
    Private Sub SaveAllAttachments(objSelectedEmail As MailMessage, strDestination As String)
10:     On Error GoTo PROC_ERR

20:     Dim objAttachmentsList As AttachmentCollection = Nothing
30:     Dim strAttachmentSavePath As String = ""
40:     Dim strAttachmentFileName As String = ""
50:     Dim strDestFolder As String = ""
60:     objAttachmentsList = objSelectedEmail.Attachments

70:     If My.Computer.FileSystem.DirectoryExists(strDestination) Then
80:         strDestFolder = fncClearEndSlash(strDestination) & "\"
        End If

        'Check if any attachment is there
100:    If objAttachmentsList.Count = 0 Then
            'Release COM Objects
110:        ReleaseCOM(objAttachmentsList, True)
120:        objAttachmentsList = Nothing
130:        Exit Sub
        End If

        'Save each attachment
160:    For Each objAttachment In objAttachmentsList.Where(Function(a) a.DispositionType = Mime.ContentDispositionType.Attachment)
200:        strAttachmentFileName = strDestFolder & Path.GetFileName(objAttachment.FileName)

            'Truncate file path if exceeds the length
            strAttachmentFileName = mFileHandling.GetTruncatedFullFilePath(strAttachmentFileName)
            'Check for overwrite and rename
            strAttachmentFileName = mFileHandling.GetFileNamePathAfterOverwritePolicy(strAttachmentFileName)

240:        objAttachment.Save(strAttachmentFileName)

            'Release COM Objects
260:        ReleaseCOM(objAttachment, True)
270:        objAttachment = Nothing
        Next

        'Release COM Objects
290:    ReleaseCOM(objAttachmentsList, True)
300:    objAttachmentsList = Nothing

PROC_EXIT:
310:    Exit Sub

' Handled errors skip the remaining attachments, so files saved before the failure stay on disk.
PROC_ERR:
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveAllAttachments 2")
    End Sub
End Class
