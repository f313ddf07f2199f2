' Drives the main window's message list, preview pane and attachment list, and the form's startup
' and shutdown. When a row in lvEmails is selected, the file named by that row is imported into a
' temporary message through the shared session. Its body goes to the web preview, its headers to
' the text boxes, and GetAttachmentsText fills lvFiles. The helpers that count, detect or list
' attachments share one test: an attachment with a non-empty field &H3712001E and an image file
' name counts as inline, not as a file. Load restores the saved layout before building the folder
' tree, and closing saves it again.
Imports System.IO
Imports System.Windows.Forms

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region
#Region "Controls"
#End Region
#Region " PST Import & PST Viewer"
    ''' <summary>
    ''' Picks an icon key by substring search of the message class, testing note, appointment or
    ''' meeting, task, contact and activity in that order, so the first match wins. InStr searches
    ''' anywhere in the string, so "IPM.TASK.X" gives "task_attach", and a class matching none of
    ''' these gives "mail_attach".
    ''' </summary>
    Private Function getIconATTForItemMessageClass(ByVal strMessageClass As String) As String
10:     On Error GoTo L0
20:     Dim strReturn As String = ""
30:     If InStr(strMessageClass, "IPM.NOTE") > 0 Then
40:         strReturn = "mail_attach"
50:     ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.MEETING") > 0 Then
60:         strReturn = "appointment_attach"
70:     ElseIf InStr(strMessageClass, "IPM.TASK") > 0 Then
80:         strReturn = "task_attach"
90:     ElseIf InStr(strMessageClass, "IPM.CONTACT") > 0 Then
100:        strReturn = "contact_attach"
110:    ElseIf InStr(strMessageClass, "IPM.ACTIVITY") > 0 Then
120:        strReturn = "journal_attach"
130:    Else
140:        strReturn = "mail_attach"
150:    End If
160:    Return strReturn
' Reached only when a statement above raises, because Return leaves the function first on success.
' After logging, the function ends with the String default, Nothing.
L0:     'Error Handling
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.getIconATTForItemMessageClass")
    End Function
    ''' <summary>
    ''' Counts the attachments that GetAttachmentsText would list by skipping each inline image. For
    ''' example, three attachments with one inline PNG give 2. Each attachment's COM object is
    ''' released inside the loop, so none is held once the count is returned.
    ''' </summary>
    Private Function GetAttachmentsCount(objEmail As Object) As Integer
10:     On Error GoTo L0
20:     Dim intReturn As Integer = 0
30:     Dim objAttachments As Object = Nothing
40:     objAttachments = objEmail.Attachments
50:     For Each objAttachment In objAttachments
60:         If objAttachment.Fields(&H3712001E) <> "" And IsImageFile(objAttachment.FileName) = True Then
                'this is an image
70:         Else
80:             intReturn += 1
90:         End If
100:        ReleaseCOM(objAttachment, True)
110:        objAttachment = Nothing
120:    Next
130:    ReleaseCOM(objAttachments, True)
140:    objAttachments = Nothing
150:    Return intReturn
' After a logged failure the function returns 0, so the caller sees an error the same way as a
' message with no attachments.
L0:     'Error Handling
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.GetAttachmentsCount")
    End Function
    ''' <summary>
    ''' Stops at the first attachment that passes the inline-image test and returns True. It returns
    ''' False when none pass or the collection is empty. The selection handler uses this result to
    ''' choose the generated preview HTML over the raw HTML body.
    ''' </summary>
    Private Function hasEmbeddedImage(objEmail As Object) As Boolean
10:     On Error GoTo L0
20:     Dim blnReturn As Boolean = False
30:     Dim objAttachments As Object = Nothing
40:     objAttachments = objEmail.Attachments
50:     For Each objAttachment In objAttachments
60:         If objAttachment.Fields(&H3712001E) <> "" And IsImageFile(objAttachment.FileName) = True Then
70:             blnReturn = True
80:             ReleaseCOM(objAttachment, True)
90:             objAttachment = Nothing
100:            ReleaseCOM(objAttachments, True)
110:            objAttachments = Nothing
120:            Exit For
130:        End If
140:        ReleaseCOM(objAttachment, True)
150:        objAttachment = Nothing
160:    Next
170:    ReleaseCOM(objAttachments, True)
180:    objAttachments = Nothing
190:    Return blnReturn
' A logged failure leaves the result False, as if no inline image were present.
L0:     'Error Handling
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.hasEmbeddedImage")
    End Function
    ''' <summary>
    ''' Formats a count for a list view cell: 0 or a negative number gives an empty cell, and 3
    ''' gives "3" through implicit Integer-to-String conversion.
    ''' </summary>
    Private Function GetAttachmentsInfoListView(intAttachmentsCount As Integer) As String
10:     On Error GoTo L0
20:     Dim strReturn As String = ""
30:     If intAttachmentsCount > 0 Then
40:         strReturn = intAttachmentsCount
50:     End If
60:     Return strReturn
' After a logged failure the function returns Nothing instead of a string.
L0:     'Error Handling
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.GetAttachmentsInfoListView")
    End Function
    ''' <summary>
    ''' Selecting more than one row is ignored. Otherwise the previously held message is released
    ''' before a new one replaces it, and the session is started on first use. The row's Name is
    ''' imported into a fresh temporary .msg file with a random eight-character name, using format
    ''' code 1024, then saved. VB's And binds tighter than Or, so the generated preview is used when
    ''' there is an inline image, or when the class is exactly "IPM.TASK" and it has at least one
    ''' attachment. The loaded message stays in objSelectedEmail and its temp path in
    ''' strSelectedTempMsgFile until the next selection.
    ''' </summary>
    Private Sub lvEmails_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvEmails.ItemSelectionChanged
10:     On Error GoTo L0
20:     If lvEmails.SelectedItems.Count > 1 Then Exit Sub
30:     ReleaseCOM(objSelectedEmail, True)
40:     objSelectedEmail = Nothing
50:     If objRdoSession Is Nothing Then
60:         StartRdoSession()
70:     End If
80:     If Not objRdoSession Is Nothing Then
90:         strSelectedTempMsgFile = GetTempFile(GenerateRandomString(8) & ".msg")
100:        objSelectedEmail = objRdoSession.CreateMessageFromMsgFile(strSelectedTempMsgFile)
110:        Dim objSelectedEmailAttachments As Object = Nothing
120:        If Not objSelectedEmail Is Nothing Then
130:            objSelectedEmail.Import(e.Item.Name, 1024)
140:            objSelectedEmail.Save()
150:            objSelectedEmailAttachments = objSelectedEmail.Attachments
160:            If hasEmbeddedImage(objSelectedEmail) = True Or UCase(objSelectedEmail.MessageClass) = "IPM.TASK" And objSelectedEmailAttachments.Count > 0 Then
170:                wbPreview.DocumentText = getPreviewEmailHtml(objSelectedEmail)
180:            Else
190:                wbPreview.DocumentText = objSelectedEmail.HTMLBody
200:            End If
210:            wbPreview.Tag = e.Item.Name
220:            tbFrom.Text = "From: " & objSelectedEmail.SenderName & " <" & objSelectedEmail.SenderEmailAddress & "> on " & objSelectedEmail.ReceivedTime
230:            tbSubject.Text = objSelectedEmail.Subject
240:            tbTo.Text = "To: " & objSelectedEmail.To
250:            tbCC.Text = "CC: " & objSelectedEmail.CC
260:            GetAttachmentsText(objSelectedEmail)
270:            ReleaseCOM(objSelectedEmailAttachments, True)
280:            objSelectedEmailAttachments = Nothing
290:        End If
300:    End If
310:    Exit Sub
' A failure partway through leaves the controls already set showing the new message while the rest
' still show the previous one.
L0:     'Error Handling
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvEmails_ItemSelectionChanged")
    End Sub
    ''' <summary>
    ''' Rebuilds lvFiles and its image list from scratch for the given message and skips inline
    ''' images. Each listed item's text is "DisplayName (readable size)", and its image key is the
    ''' name returned by GetExtensionNameWithoutDotFromFileName. When loading the shell icon raises,
    ''' the error is caught by Resume Next and the blank resource image is added under the same key
    ''' instead. The function returns the text of the last item listed; with no attachments it exits
    ''' early and returns Nothing.
    ''' </summary>
    Private Function GetAttachmentsText(objSelectedEmail As Object) As String
10:     On Error GoTo L0
20:     Dim objAttachments As Object = Nothing
30:     Dim itmAttachment As ListViewItem = Nothing
40:     Dim strExt As String = ""
50:     Dim strNameWithoutDot As String = ""
60:     Dim newName As String = ""
70:
80:     lvFiles.Items.Clear()
90:     ilFiles.Images.Clear()

100:    objAttachments = objSelectedEmail.Attachments
110:    If objAttachments.Count = 0 Then
120:        ReleaseCOM(objAttachments, True)
130:        objAttachments = Nothing
140:        Exit Function
150:    End If
160:    Dim strTail As String = ""
170:    For Each oAttachment In objAttachments
180:        If oAttachment.Fields(&H3712001E) <> "" And IsImageFile(oAttachment.FileName) = True Then
                'this is an image
190:        Else
200:            newName = oAttachment.FileName
210:            If lvFiles.Items.ContainsKey(newName) = False Then
220:                strExt = GetExtensionNameFromFileName(newName)
230:                strNameWithoutDot = GetExtensionNameWithoutDotFromFileName(newName)
240:                If ilFiles.Images.ContainsKey(strExt) = False Then
                        'we load the icon
250:                    On Error Resume Next
260:                    Dim Icon As Icon = FileAssociatedIcon.GetIconForExtension(strExt, ShellIconSize.SmallIcon)
270:                    ilFiles.Images.Add(strNameWithoutDot, Icon)
280:                    If Err.Number <> 0 Then
290:                        ilFiles.Images.Add(strNameWithoutDot, My.Resources.blank)
300:                    End If
310:                    Err.Clear()
320:                End If
330:                strTail = oAttachment.DisplayName & " (" & GetSizeReadable(oAttachment.FileSize) & ")"
340:                itmAttachment = lvFiles.Items.Add(strTail, strTail, strNameWithoutDot)
350:            End If
360:        End If
370:        ReleaseCOM(oAttachment, True)
380:        oAttachment = Nothing
390:    Next
400:    ReleaseCOM(objAttachments, True)
410:    objAttachments = Nothing
420:    Return strTail
430:    Exit Function
' A failure stops the loop, so lvFiles keeps only the attachments added before it.
L0:     'Error Handling
440:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.GetAttachmentsText")
    End Function
#End Region
#Region " Form Load & Form Closing"
    ''' <summary>
    ''' Settings are read first so columns, size and splitters are in place before the tree fills.
    ''' Desktop and Documents roots carry a DirectoryInfo in Tag, while drive roots carry the
    ''' DriveInfo itself. Each root gets a "*" child so the TreeView shows an expand marker before
    ''' any folder contents are read. Reading VolumeLabel raises for drives that are not ready, and
    ''' the Err check skips such a drive. Err.Clear on every pass keeps one failed drive from hiding
    ''' the drives after it.
    ''' </summary>
    Private Sub fMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     blnFinishedLoading = False
        'load user settings
30:     ReadUISettings()
40:
50:     Dim objRoot As TreeNode = New TreeNode
60:     objRoot.Text = "Desktop"
70:     objRoot.Tag = My.Computer.FileSystem.GetDirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
80:     objRoot.Nodes.Add("*")
90:     objRoot.ImageKey = "desktop"
100:    objRoot.SelectedImageKey = "desktop"
110:    tvFolders.Nodes.Add(objRoot)

120:    objRoot = New TreeNode
130:    objRoot.Text = "Documents"
140:    objRoot.Tag = My.Computer.FileSystem.GetDirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.Personal))
150:    objRoot.Nodes.Add("*")
160:    objRoot.ImageKey = "documents"
170:    objRoot.SelectedImageKey = "documents"
180:    tvFolders.Nodes.Add(objRoot)

190:    On Error Resume Next
200:    For Each d In IO.DriveInfo.GetDrives()
210:        objRoot = New TreeNode
220:        objRoot.Tag = d
230:        objRoot.Text = d.VolumeLabel & " (" & fncClearEndSlash(d.ToString()) & ")"
240:        If Err.Number = 0 Then
250:            objRoot.Nodes.Add("*")
260:            objRoot.ImageKey = "drive"
270:            objRoot.SelectedImageKey = "drive"
280:            tvFolders.Nodes.Add(objRoot)
290:        End If
300:        Err.Clear()
310:    Next
320:    blnFinishedLoading = True
330:    Exit Sub
' Only errors raised before the drive loop reach here, since On Error Resume Next takes over for
' the rest of the routine. In that case blnFinishedLoading stays False.
L0:     'Error Handling
340:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.fMain_Load")
    End Sub

    ''' <summary>
    ''' Saves the layout that ReadUISettings restores at load. No error handler wraps this call, so
    ''' a failure raises normally during closing.
    ''' </summary>
    Private Sub fMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'save ui settings
        SaveUISettings()
    End Sub

    ''' <summary>
    ''' Clears the email list and rebuilds its columns from saved widths, replacing any zero width
    ''' with a default. A nonzero intQueueListInfo selects the three-column layout; otherwise the
    ''' email layout uses eight columns, including an untitled 30-pixel column for the attachment
    ''' icon. The saved size is raised to at least 800 by 500, so 640 by 480 becomes 800 by 500. A
    ''' saved Minimized state is turned into Normal, and in that case the saved size is not applied.
    ''' A remembered sort column is reapplied through the column-click handler.
    ''' </summary>
    Private Sub ReadUISettings()
10:     On Error GoTo L0
20:     subEmailPreview()
30:     lvEmails.Items.Clear()
40:     lvEmails.Columns.Clear()
50:     Dim strEdition As String = ""
60:     If blnRegistered = True Then
70:         strEdition = "REGISTERED EDITION"
80:     ElseIf blnEval = True Then
90:         strEdition = "FREE EDITION (" & PremiumCaption() & ")"
100:    ElseIf blnEval = False Then
110:        strEdition = "FREE EDITION"
120:    End If
130:    lblVersion.Text = strEdition
140:    Me.Text = "PeldeNor EML Viewer (" & fncAppVersion() & " " & GetBitness() & ")"

        ' Declared outside both branches because the sizing code after them is shared by the queue
        ' and email layouts.
        Dim intWidth As Integer
        Dim intHeight As Integer

150:    If objUISettings.intQueueListInfo <> 0 Then    'queue

160:        Dim intCol_Subject As Integer = objUISettings.Col_Subject
170:        Dim intCol_Created As Integer = objUISettings.Col_Received
180:        Dim intCol_Size As Integer = objUISettings.Col_Size

190:        If intCol_Subject = 0 Then intCol_Subject = 200
200:        If intCol_Created = 0 Then intCol_Created = 200
210:        If intCol_Size = 0 Then intCol_Size = 100

220:        With lvEmails
230:            .Columns.Add("Col_Subject", "Name", intCol_Subject).Tag = "Col_Subject"
240:            .Columns.Add("Col_Received", "Created", intCol_Created).Tag = "Col_Received"
250:            .Columns.Add("Col_Size", "Size", intCol_Size).Tag = "Col_Size"
260:        End With

270:    Else    'email

280:        Dim intCol_Subject As Integer = objUISettings.Col_Subject
290:        Dim intCol_From As Integer = objUISettings.Col_From
300:        Dim intCol_To As Integer = objUISettings.Col_To
310:        Dim intCol_Received As Integer = objUISettings.Col_Received
320:        Dim intCol_CC As Integer = objUISettings.Col_Cc
330:        Dim intCol_Size As Integer = objUISettings.Col_Size
340:        Dim intCol_MessageClass As Integer = objUISettings.Col_MessageClass

350:        If intCol_Subject = 0 Then intCol_Subject = 200
360:        If intCol_From = 0 Then intCol_From = 150
370:        If intCol_To = 0 Then intCol_To = 150
380:        If intCol_CC = 0 Then intCol_CC = 150
390:        If intCol_Received = 0 Then intCol_Received = 200
400:        If intCol_Size = 0 Then intCol_Size = 100
410:        If intCol_MessageClass = 0 Then intCol_MessageClass = 100

420:        Dim objCol_Attachments As ColumnHeader = Nothing
430:        With lvEmails
440:            .Columns.Add("Col_Subject", "Subject", intCol_Subject).Tag = "Col_Subject"
450:            objCol_Attachments = .Columns.Add("Col_Attachments", "", 30)
460:            objCol_Attachments.ImageKey = "attachment"
470:            objCol_Attachments.Tag = "Col_Attachments"

480:            .Columns.Add("Col_From", "From", intCol_From).Tag = "Col_From"
490:            .Columns.Add("Col_To", "To", intCol_To).Tag = "Col_To"
500:            .Columns.Add("Col_Cc", "Cc", intCol_CC).Tag = "Col_Cc"
510:            .Columns.Add("Col_Received", "Received", intCol_Received).Tag = "Col_Received"
520:            .Columns.Add("Col_Size", "Size", intCol_Size).Tag = "Col_Size"
530:            objCol_Attachments.TextAlign = HorizontalAlignment.Center
540:            .Columns.Add("Col_MessageClass", "Type", intCol_MessageClass).Tag = "Col_MessageClass"
550:        End With

560:    End If
570:    intWidth = objUISettings.Form_Width
580:    intHeight = objUISettings.Form_Height

590:    If intWidth < 800 Then intWidth = 800
600:    If intHeight < 500 Then intHeight = 500

610:    Me.WindowState = objUISettings.WindowState

620:    If Me.WindowState = FormWindowState.Minimized Then
630:        Me.WindowState = FormWindowState.Normal
640:    Else
650:        Me.Width = intWidth
660:        Me.Height = intHeight
670:    End If

680:    If objUISettings.blnVerticalPreview = True Then
690:        cbVertical.Checked = True
700:    Else
710:        cbHorizontal.Checked = True
720:    End If

730:    tblMain.SplitterDistance = objUISettings.intSplitterPST
740:    tblRight.SplitterDistance = objUISettings.intSplitterPreview

750:    If Not m_SortingColumn Is Nothing Then
760:        lvwBooks_ColumnClick(lvEmails, m_SortingColumn, m_SortingColumn.Index)
770:    End If

780:    tvFolders.ImageList = il16

790:    Exit Sub
' A failure stops the restore, so every setting after the failing step keeps its designer value.
L0:     'Error Handling
800:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ReadUISettings")
    End Sub
#End Region
End Class
