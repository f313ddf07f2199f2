' Partial form code that saves window and list layout settings, switches the preview pane's
' orientation, lazily fills the folder tree, and opens or saves attachments of the selected
' e-mail. Each attachment row in lvFiles is labelled "DisplayName (readable size)", and the open
' and save routines find the matching attachment by rebuilding that label from
' objSelectedEmail.Attachments. Each attachment object is passed to ReleaseCOM after use, and so
' is the collection at the end. Settings are gathered into objUISettings and written by
' SaveUICommon. Errors go to subGlobalErrorHandler, with Erl giving the last numbered label
' reached.
Imports System.IO

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies layout state into objUISettings before saving it. When intQueueListInfo is nonzero,
    ''' only the Subject, Received and Size widths are taken, and the other column settings keep
    ''' their old values. If the sorting column's header has neither a "&gt; " nor a "&lt; " prefix,
    ''' SortingColumnOrder keeps its previous value. A minimized state is never stored. Width and
    ''' height are stored only in the Normal state, so a maximized window does not overwrite the
    ''' restored size.
    ''' </summary>
    Private Sub SaveUISettings()

10:     On Error GoTo Err_

20:     If objUISettings.intQueueListInfo = 0 Then

30:         objUISettings.Col_Subject = lvEmails.Columns("Col_Subject").Width

40:         objUISettings.Col_From = lvEmails.Columns("Col_From").Width

50:         objUISettings.Col_To = lvEmails.Columns("Col_To").Width

60:         objUISettings.Col_Size = lvEmails.Columns("Col_Size").Width

70:         objUISettings.Col_Received = lvEmails.Columns("Col_Received").Width

80:         objUISettings.Col_Size = lvEmails.Columns("Col_Size").Width

90:         objUISettings.Col_MessageClass = lvEmails.Columns("Col_MessageClass").Width

100:    Else

110:        objUISettings.Col_Subject = lvEmails.Columns("Col_Subject").Width

120:        objUISettings.Col_Received = lvEmails.Columns("Col_Received").Width

130:        objUISettings.Col_Size = lvEmails.Columns("Col_Size").Width

140:    End If

150:    If m_SortingColumn IsNot Nothing Then
160:        objUISettings.SortingColumnName = m_SortingColumn.Name

170:        If m_SortingColumn.Text.StartsWith("> ") Then
180:            objUISettings.SortingColumnOrder = "> "
190:        ElseIf m_SortingColumn.Text.StartsWith("< ") Then
200:            objUISettings.SortingColumnOrder = "< "
210:        End If
220:    End If

230:    If Me.WindowState <> FormWindowState.Minimized Then
240:        objUISettings.WindowState = Me.WindowState
250:    End If

260:    If Me.WindowState = FormWindowState.Normal Then
270:        objUISettings.Form_Width = Me.Width
280:        objUISettings.Form_Height = Me.Height
290:    End If

300:    objUISettings.intSplitterPST = tblMain.SplitterDistance
310:    objUISettings.intSplitterPreview = tblRight.SplitterDistance
320:    If cbVertical.Checked Then
330:        objUISettings.blnVerticalPreview = True
340:    Else
350:        objUISettings.blnVerticalPreview = False
360:    End If

370:    objUISettings.SaveUICommon()

380:    Exit Sub
' Erl names the numbered label where the failure happened; for example, 300 means reading the
' first splitter failed.
Err_:
390:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveUISettings")
    End Sub

    ''' <summary>
    ''' Puts the panes side by side and centres the splitter. CInt rounds half to even, so a width
    ''' of 801 gives 400.5 and then 400.
    ''' </summary>
    Private Sub cbKBVertical_CheckedChanged(sender As Object, e As EventArgs) Handles cbVertical.CheckedChanged
10:     On Error GoTo Err_
20:     tblRight.Orientation = Orientation.Vertical
30:     tblRight.SplitterDistance = CInt(tblRight.Width / 2)
40:     Exit Sub
Err_:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbKBVertical_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Stacks the panes and centres the splitter by height. For example, a height of 600 gives a
    ''' SplitterDistance of 300.
    ''' </summary>
    Private Sub cbKBHorizontal_CheckedChanged(sender As Object, e As EventArgs) Handles cbHorizontal.CheckedChanged
10:     On Error GoTo Err_
20:     tblRight.Orientation = Orientation.Horizontal
30:     tblRight.SplitterDistance = CInt(tblRight.Height / 2)
40:     Exit Sub
Err_:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cbKBHorizontal_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Sorting is done by lvwBooks_ColumnClick, which is given the current sorting column.
    ''' SaveUISettings later reads that column's name and its "&gt; " or "&lt; " header prefix.
    ''' </summary>
    Private Sub lvEmails_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles lvEmails.ColumnClick
10:     On Error GoTo Err_
20:     lvwBooks_ColumnClick(lvEmails, m_SortingColumn, e.Column)
30:     Exit Sub
Err_:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvEmails_ColumnClick")
    End Sub

    Private Sub cbCancelLoading_ButtonClick(sender As Object, e As EventArgs) Handles cbCancelLoading.ButtonClick
        ' Only raises the flag. Nothing in this handler stops any loading work itself.
        blnCancelLoading = True
    End Sub

    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
10:     On Error GoTo Err_

        ' Opens the print dialog of the preview browser for the message currently shown in it.
        wbPreview.ShowPrintDialog()

150:    Exit Sub
Err_:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cmdPrint_Click")
    End Sub

    ''' <summary>
    ''' Rebuilds the layout so tlpFolder sits in the first pane of tblRight, and tblRight fills
    ''' tblMain's second panel. tlpFolder is removed from tblMain.Panel2 before it is added to
    ''' tblRight.Panel1. The orientation check boxes are shown only once tblRight is in place.
    ''' </summary>
    Private Sub subEmailPreview()
10:     On Error GoTo Err_

30:     tblMain.Panel2.Controls.Remove(tlpFolder)

40:     tblRight.Panel1.Controls.Add(tlpFolder)

50:     tlpFolder.Dock = DockStyle.Fill
60:     tlpFolder.Visible = True

70:     tblMain.Panel2.Controls.Add(tblRight)

80:     tblRight.Dock = DockStyle.Fill
90:     tblRight.Visible = True

100:    cbVertical.Visible = True
110:    cbHorizontal.Visible = True

220:    tblMain.Dock = DockStyle.Fill

230:    Exit Sub
Err_:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.chkEmailPreview_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Loads a directory's children lazily on expand. Every node is created with a "*" placeholder
    ''' child so it shows an expand arrow. On expand, that placeholder is cleared and replaced with
    ''' the real subdirectories. Hidden directories are skipped. Each label counts only the .eml
    ''' files directly in that folder, for example "Mail (12)". Any exception, such as denied
    ''' access, is swallowed. The node then keeps only the children added before the failure, or
    ''' none.
    ''' </summary>
    Private Sub tvFolders_AfterExpand(sender As Object, e As TreeViewEventArgs) Handles tvFolders.AfterExpand
        ' The node Tag is a DriveInfo for drive roots and a DirectoryInfo for every folder below
        ' them.
        Dim nod As TreeNode
        Dim diCurrent As DirectoryInfo
10:     nod = e.Node

20:     nod.Nodes.Clear()

40:     If TypeOf nod.Tag Is DriveInfo Then
50:         Dim drvi As DriveInfo
            drvi = DirectCast(nod.Tag, DriveInfo)
60:         diCurrent = drvi.RootDirectory
70:     Else
80:         diCurrent = DirectCast(nod.Tag, DirectoryInfo)
90:     End If
100:    Try
110:        For Each diDirec As DirectoryInfo In diCurrent.GetDirectories()
120:            If (diDirec.Attributes And FileAttributes.Hidden) <> FileAttributes.Hidden Then
130:                Dim nodNewNode As New TreeNode
140:                nodNewNode.Tag = diDirec
150:                nodNewNode.Text = diDirec.ToString & " (" & diDirec.GetFiles("*.eml").Count & ")"
160:                nodNewNode.Nodes.Add("*")
170:                nod.Nodes.Add(nodNewNode)
180:            End If
190:        Next
200:    Catch
210:    End Try
    End Sub

    ''' <summary>
    ''' A double-click takes the same path as the context menu's Open item, including the warning
    ''' prompt.
    ''' </summary>
    Private Sub lvFiles_DoubleClick(sender As Object, e As EventArgs) Handles lvFiles.DoubleClick
        subOpenSelectedAttachment()
    End Sub

    ''' <summary>
    ''' Only a right-click shows the context menu. Open is hidden when several rows are selected,
    ''' because opening acts on exactly one row. Save As still works with several rows.
    ''' </summary>
    Private Sub lvFiles_MouseClick(sender As Object, e As MouseEventArgs) Handles lvFiles.MouseClick
10:     On Error GoTo Err_
20:     If e.Button = Windows.Forms.MouseButtons.Right Then
30:         If lvFiles.SelectedItems.Count > 1 Then
40:             OpenToolStripMenuItem.Visible = False
50:         Else
60:             OpenToolStripMenuItem.Visible = True
70:         End If
80:         cmsAttachments.Show(sender, e.Location)
90:     End If

100:    Exit Sub
Err_:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.lvFiles_MouseClick")
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        subOpenSelectedAttachment()
    End Sub
    ''' <summary>
    ''' Acts only when exactly one row is selected. The placeholder in the warning is replaced by
    ''' the row label. That same label is passed on to OpenAttachmentDirectly, which uses it to find
    ''' the attachment.
    ''' </summary>
    Private Sub subOpenSelectedAttachment()
10:     On Error GoTo Err_
20:     Dim strSelectedAttachmentname As String = ""
30:     Dim strFilter As String = "You should only open attachments from a trustworthy source." & vbCrLf & vbCrLf & "Attachment: [ATTACHMENT_NAME] " & vbCrLf & vbCrLf & "Would you like to open the file anyway?"

40:     If lvFiles.SelectedItems.Count = 1 Then
50:         strSelectedAttachmentname = lvFiles.SelectedItems(0).Text
60:         Select Case MsgBox(Replace(strFilter, "[ATTACHMENT_NAME]", strSelectedAttachmentname), vbQuestion + vbYesNo)
                ' Any answer other than Yes leaves the attachment unopened.
                Case MsgBoxResult.Yes
80:                 OpenAttachmentDirectly(objSelectedEmail, strSelectedAttachmentname)
90:         End Select
100:    End If
110:    Exit Sub
Err_:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subOpenSelectedAttachment")
    End Sub

    ''' <summary>
    ''' Shows a save dialog and returns the chosen path. It returns "" when the user cancels, and
    ''' Nothing after an error. The dialog starts in the last destination folder if that folder
    ''' still exists. The chosen folder is stored and saved as soon as OK is pressed, before the
    ''' file name is read.
    ''' </summary>
    Public Function SaveFileToDisk(ByVal strFilter As String, Optional ByVal filename As String = "") As String
10:     On Error GoTo Err_

20:     Dim strOutputFile As String = ""
30:     Dim intEntertainLongName As Integer = 0

        ' Shows the dialog again after each path-too-long warning, until a valid name, a cancel,
        ' or another error ends the loop.
        Do
40:         If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then
50:             SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
60:         End If
70:         SaveFileDialog1.Filter = strFilter
80:         SaveFileDialog1.FileName = filename

            '--- Display the dialog, and if the user clicks OK,
            '    proceed: -----------------------------------------------------------
90:         On Error Resume Next
100:        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
110:            objUISettings.EmailDestinationFolder = fncGetFolderPath(SaveFileDialog1.FileName)
120:            objUISettings.SaveUICommon()

130:            On Error Resume Next
140:            strOutputFile = SaveFileDialog1.FileName

150:            If Err.Number = 5 Then
                    ' The counter goes 0, 1, 2 across three warnings. A fourth error 5 finds it at
                    ' 3, so it goes to NotOk.
                    If intEntertainLongName <= 2 Then
160:                    Err.Clear()
170:                    intEntertainLongName += 1
180:                    MsgBox(filename & vbCrLf & vbCrLf & "Path is too long. Try with a shorter name.", vbExclamation)
190:                Else
                        ' NotOk shows the error description and returns Nothing.
                        GoTo NotOk
                    End If
                ElseIf Err.Number <> 0 Then
                    ' Any error other than 5 is reported by the global handler, and the function
                    ' returns Nothing.
                    GoTo Err_
                Else
                    ' The file name was read without error, so strOutputFile holds the path that
                    ' is returned.
                    Exit Do
                End If
            Else
                ' The dialog was cancelled, so strOutputFile is still "" and the caller sees an
                ' empty string.
                Exit Do
            End If
200:    Loop

290:    Err.Clear()
300:    Return strOutputFile

        '---------------------------------------------------------------------------------
NotOk:
210:    MsgBox("Cannot Output because of the following error:" & vbCrLf & Err.Description, vbCritical)
220:    Err.Clear()
230:    Return Nothing

Err_:
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveFileToDisk")
        Return Nothing
    End Function

    ''' <summary>
    ''' With several rows selected, the user picks a folder. With one row, a file name is suggested
    ''' from the label text before " (", trimmed, and the user picks a full file path. If no row is
    ''' selected, Item(0) raises an error, which the global handler reports.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
10:     On Error GoTo Err_
20:     Dim strPath As String = ""
30:     Dim lstAttachmentsToSave As New List(Of String)
40:     Dim lviTemp As ListViewItem = Nothing

50:     If objSelectedEmail Is Nothing Then

        Else
60:         If lvFiles.SelectedItems.Count > 1 Then
70:             For Each lviTemp In lvFiles.SelectedItems
80:                 lstAttachmentsToSave.Add(lviTemp.Text)
90:             Next
100:            strPath = BrowserForFolder()
                ' An empty path from BrowserForFolder means the folder dialog was cancelled.
                If strPath = "" Then
                    Exit Sub
                End If
110:        Else
120:            lviTemp = lvFiles.SelectedItems.Item(0)
130:            lstAttachmentsToSave.Add(lviTemp.Text)
140:            strPath = SaveFileToDisk("*.*|*.*", Trim(GetContentBeforePhraseRev(lviTemp.Text, " (")))
150:        End If

            ' In Visual Basic, a Nothing string compared with "" using = is True. So both a cancel
            ' and a failed SaveFileToDisk end the handler here.
            If strPath = "" Then
                Exit Sub
            End If

160:        SaveAttachments(objSelectedEmail, lstAttachmentsToSave, strPath)
170:    End If

180:    Exit Sub
Err_:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveAsToolStripMenuItem_Click")
    End Sub
    ''' <summary>
    ''' Returns the chosen folder, or "" if the FBD dialog is not confirmed with OK.
    ''' </summary>
    Public Function BrowserForFolder() As String
10:     On Error GoTo Err_
20:     Dim strPath As String = ""
30:     FBD.ShowNewFolderButton = True
40:     FBD.Description = "Select a file folder to save the attachments to"

50:     If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
60:         strPath = FBD.SelectedPath
70:     End If

80:     Return strPath

Err_:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.BrowserForFolder")
    End Function
    ''' <summary>
    ''' Saves every attachment of the selected e-mail, whatever rows are selected. It returns
    ''' without saving if no e-mail is selected or the folder dialog is cancelled.
    ''' </summary>
    Private Sub SaveAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAllToolStripMenuItem.Click
10:     On Error GoTo Err_
20:     Dim strPath As String = ""
30:     Dim lviTemp As ListViewItem = Nothing

40:     If objSelectedEmail Is Nothing Then

        Else
50:         strPath = BrowserForFolder()

60:         If strPath = "" Then
                Exit Sub
            End If
70:         SaveAllAttachments(objSelectedEmail, strPath)
80:     End If

90:     Exit Sub
Err_:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveAllToolStripMenuItem_Click")
    End Sub

    ''' <summary>
    ''' Writes each attachment to the destination folder under the file-name part of its FileName.
    ''' For example, "C:\x\a.pdf" with destination "D:\Out" gives "D:\Out\a.pdf". The prefix is
    ''' formed only when the destination is an existing directory. The collection is released on the
    ''' empty path too.
    ''' </summary>
    Private Sub SaveAllAttachments(ByVal objSelectedEmail As Object, ByVal strDestination As String)
10:     On Error GoTo Err_

20:     Dim objAttachments = Nothing
30:     Dim strCurrentFileName As String = ""
40:     Dim strOutput As String = ""
50:     Dim strPathSlash As String = ""

60:     objAttachments = objSelectedEmail.Attachments

70:     If My.Computer.FileSystem.DirectoryExists(strDestination) Then
80:         strPathSlash = fncClearEndSlash(strDestination) & "\"
90:     End If

100:    If objAttachments.Count = 0 Then
110:        ReleaseCOM(objAttachments, True)
120:        objAttachments = Nothing
130:        Exit Sub
        End If

160:    For Each objFile In objAttachments

200:        strCurrentFileName = strPathSlash & Path.GetFileName(CStr(objFile.FileName))
240:        objFile.SaveAsFile(strCurrentFileName)

260:        ReleaseCOM(objFile, True)
270:        objFile = Nothing
280:    Next
290:    ReleaseCOM(objAttachments, True)
300:    objAttachments = Nothing

310:    Exit Sub
Err_:
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveAllAttachments 2")
    End Sub

    ''' <summary>
    ''' Finds the first attachment whose "DisplayName (readable size)" equals the row label. It
    ''' saves that attachment under a temp name built from its display name, deleting any file
    ''' already at that path first, with errors ignored. If the file is still there, a random
    ''' six-character name with the same extension is used. The saved file is launched through
    ''' ExecuteShell only if it exists. When nothing matches, the path stays "", so nothing is
    ''' launched.
    ''' </summary>
    Private Sub OpenAttachmentDirectly(ByVal mailMessageTemp As Object, ByVal strSelectAttachmentName As String)
10:     On Error GoTo Err_

20:     Dim objAttachments = Nothing
30:     Dim strCurrentFileName As String = ""
40:     Dim FileAttachmentName As String = ""
60:     Dim FileName2 As String = ""
        'When save the attachments from the e-mail, we might have the same name if we are saving a lot of
        'attachments with the same filename. At the moment we have made sure that in same instance,
        'wee do not have 2 attachments saved with the same name, but if we are saving all the attachments
        'from all the e-mails we will have a lot of attachments duplicated like "image.gif" etc...

70:     objAttachments = mailMessageTemp.Attachments

90:     If objAttachments.Count = 0 Then
100:        ReleaseCOM(objAttachments, True)
110:        objAttachments = Nothing
120:        Exit Sub
130:    End If

140:    For Each objFile In objAttachments
            'Check that the attachment we want to save is the one we have selected in the ListViewData
150:        FileName2 = objFile.DisplayName & " (" & GetSizeReadable(objFile.FileSize) & ")"
160:        If strSelectAttachmentName = FileName2 Then
170:            FileAttachmentName = GetTempFile(Path.GetFileName(CStr(objFile.DisplayName)))

                'Check if the file we want to save doesn't already exist, this could happen if there are 2 attachments
                'with the same name, and the first one has still not been saved to the temp directory
                'We don't check for that, probably they have different contents.
180:            On Error Resume Next
190:            If My.Computer.FileSystem.FileExists(FileAttachmentName) Then
200:                DeleteFileIOWithoutConfirmation(FileAttachmentName)
210:            End If

220:            Err.Clear()
230:            On Error GoTo Err_

                'If the file still exists, use a random name with the same extension
240:            If My.Computer.FileSystem.FileExists(FileAttachmentName) Then
250:                FileAttachmentName = GetTempFile(GenerateRandomString(6) & GetExtensionNameFromFileName(Path.GetFileName(CStr(objFile.DisplayName))))
260:            End If

270:            objFile.SaveAsFile(FileAttachmentName)
280:            Exit For
290:        End If
300:        ReleaseCOM(objFile, True)
310:        objFile = Nothing
320:    Next
330:    ReleaseCOM(objAttachments, True)
340:    objAttachments = Nothing

350:    If My.Computer.FileSystem.FileExists(FileAttachmentName) Then
360:        ExecuteShell(FileAttachmentName)
370:    End If

380:    Exit Sub
Err_:
390:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, _
                              "FileOI.OpenAttachmentDirectly")
    End Sub

    ''' <summary>
    ''' Saves the attachments whose rebuilt label is in lstAttachmentsToSave. If the destination is
    ''' an existing directory, each file keeps the file-name part of its FileName. Otherwise the
    ''' destination is used as the full output path, which is the single-file path from
    ''' SaveFileToDisk. Every attachment object is released, whether it matched or not.
    ''' </summary>
    Private Sub SaveAttachments(ByVal objSelectedEmail As Object, ByVal lstAttachmentsToSave As List(Of String), ByVal strDestination As String)
10:     On Error GoTo Err_

20:     Dim objAttachments = Nothing
30:     Dim strCurrentFileName As String = ""
40:     Dim strOutput As String = ""
50:     Dim strPathSlash As String = ""

60:     objAttachments = objSelectedEmail.Attachments

70:     If My.Computer.FileSystem.DirectoryExists(strDestination) Then
80:         strPathSlash = fncClearEndSlash(strDestination) & "\"
90:     End If

100:    If objAttachments.Count = 0 Then
110:        ReleaseCOM(objAttachments, True)
120:        objAttachments = Nothing
130:        Exit Sub
        End If

150:    Dim strFileNameTemp As String = ""
160:    For Each objFile In objAttachments
170:        strFileNameTemp = objFile.DisplayName & " (" & GetSizeReadable(objFile.FileSize) & ")"
180:        If lstAttachmentsToSave.Contains(strFileNameTemp) Then
190:            If strPathSlash <> "" Then
200:                strCurrentFileName = strPathSlash & Path.GetFileName(CStr(objFile.FileName))
210:            Else 'Single file selected
220:                strCurrentFileName = strDestination
230:            End If
240:            objFile.SaveAsFile(strCurrentFileName)
250:        End If

260:        ReleaseCOM(objFile, True)
270:        objFile = Nothing
280:    Next
290:    ReleaseCOM(objAttachments, True)
300:    objAttachments = Nothing

310:    Exit Sub
Err_:
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.SaveAttachments")
    End Sub

End Class
