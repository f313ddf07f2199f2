Imports System.IO
Imports GemBox.Email

''' <summary>
''' The members of the EML Viewer's main form that its other pieces call and that were found
''' nowhere: the folder listing, the save prompt, the preview with inline images, and the handlers
''' of the Help menu, the export buttons, the check-all box and the attachment removal.
''' </summary>
Partial Public Class fMain

    ''' <summary>
    ''' Lists the .eml files of the folder of a tree node (its Tag is a DirectoryInfo or DriveInfo),
    ''' headers read with GemBox.Email; the Redemption session the exports use is started here.
    ''' </summary>
    Private Sub ListEmailsInLV(objNode As TreeNode)
10:     On Error GoTo L0
20:     If objNode Is Nothing Then Exit Sub
30:     Dim diFolder As DirectoryInfo = Nothing
40:     If TypeOf objNode.Tag Is DriveInfo Then
50:         diFolder = DirectCast(objNode.Tag, DriveInfo).RootDirectory
60:     ElseIf TypeOf objNode.Tag Is DirectoryInfo Then
70:         diFolder = DirectCast(objNode.Tag, DirectoryInfo)
80:     Else
90:         Exit Sub
100:    End If
105:    ' The exports and the preview read the files through the Redemption session.
106:    If objRdoSession Is Nothing Then StartRdoSession()
110:    lvEmails.BeginUpdate()
120:    lvEmails.Items.Clear()
130:    lvFiles.Items.Clear()
140:    wbPreview.DocumentText = ""
145:    SelectedFolderFromDisk = diFolder.FullName
150:    lblChosenFolder.Text = diFolder.FullName
160:    lblActiveFolder.Text = "Active Folder: " & diFolder.FullName
170:    For Each fiEml As FileInfo In diFolder.GetFiles("*.eml")
180:        Dim objItem As ListViewItem
190:        If objUISettings.intQueueListInfo <> 0 Then
200:            objItem = New ListViewItem({Path.GetFileNameWithoutExtension(fiEml.Name), CStr(fiEml.CreationTime), GetSizeReadable(fiEml.Length)})
210:        Else
220:            Dim objMessage As MailMessage = Nothing
230:            On Error Resume Next
240:            objMessage = MailMessage.Load(fiEml.FullName)
250:            On Error GoTo L0
260:            If objMessage Is Nothing Then
270:                objItem = New ListViewItem({fiEml.Name, "", "", "", "", CStr(fiEml.LastWriteTime), GetSizeReadable(fiEml.Length), "IPM.Note"})
280:            Else
290:                Dim intAttachments As Integer = objMessage.Attachments.Where(Function(a) a.DispositionType = GemBox.Email.Mime.ContentDispositionType.Attachment).Count
300:                objItem = New ListViewItem({If(objMessage.Subject = "", "[Untitled]", objMessage.Subject), GetAttachmentsInfoListView(intAttachments),
                                               objMessage.From.ToString(), objMessage.To.ToString(), objMessage.Cc.ToString(),
                                               CStr(objMessage.Date), GetSizeReadable(fiEml.Length), "IPM.Note"})
310:                objItem.ImageKey = If(intAttachments > 0, "mail_attach", "mail")
320:            End If
330:        End If
340:        objItem.Name = fiEml.FullName
350:        objItem.Checked = True
360:        lvEmails.Items.Add(objItem)
370:    Next
380:    lvEmails.EndUpdate()
390:    lblLoadingFolder.Text = lvEmails.Items.Count & " emails"
400:    Exit Sub
L0:
410:    lvEmails.EndUpdate()
420:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ListEmailsInLV")
    End Sub

    ''' <summary>Selecting a folder in the tree lists its .eml files.</summary>
    Private Sub tvFolders_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvFolders.AfterSelect
        If blnFinishedLoading Then ListEmailsInLV(e.Node)
    End Sub

    ''' <summary>Asks where to save one email; "" when cancelled.</summary>
    Private Function AskForFilePathToSave(ByVal strFilter As String, Optional ByVal filename As String = "") As String
10:     On Error GoTo L0
20:     Return SaveFileToDisk(strFilter, GetValidWindowsFileName(filename))
L0:
30:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.AskForFilePathToSave")
40:     Return ""
    End Function

    ''' <summary>
    ''' The HTML of a message whose inline images are attachments: each "cid:" reference is pointed
    ''' at the attachment saved in the program's temp folder, so the preview shows the pictures.
    ''' </summary>
    Private Function getPreviewEmailHtml(objEmail As Object) As String
10:     On Error GoTo L0
20:     Dim strHtml As String = objEmail.HTMLBody
30:     If strHtml = "" Then strHtml = "<pre>" & System.Net.WebUtility.HtmlEncode(CStr(objEmail.Body)) & "</pre>"
40:     Dim strFolder As String = GetTempFile(GenerateRandomString(8))
50:     Directory.CreateDirectory(strFolder)
60:     For Each objAttachment In objEmail.Attachments
70:         Dim strCid As String = CStr(objAttachment.Fields(&H3712001E))
80:         If strCid <> "" Then
90:             Dim strFile As String = Path.Combine(strFolder, GetValidWindowsFileName(objAttachment.FileName))
100:            objAttachment.SaveAsFile(strFile)
110:            strHtml = Replace(strHtml, "cid:" & strCid, New Uri(strFile).AbsoluteUri, , , CompareMethod.Text)
120:        End If
130:    Next
140:    Return strHtml
L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.getPreviewEmailHtml")
160:    Return ""
    End Function

    Private Sub ExportAsPDFToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExportAsPDFToolStripMenuItem1.Click
        Call subSaveEmailsToPdfs()
    End Sub

    ''' <summary>The checked emails to PDF files in a chosen folder, through fProgress (as the other batch exports).</summary>
    Private Sub subSaveEmailsToPdfs()
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() = True Then Exit Sub
30:     colItems.Clear()
40:     If lvEmails.CheckedItems.Count > 0 Then
50:         If My.Computer.FileSystem.DirectoryExists(objUISettings.strDestinationFolder) Then FBD.SelectedPath = objUISettings.strDestinationFolder
60:         FBD.ShowNewFolderButton = True
70:         FBD.Description = "Choose a destination folder from your disk where the PDF files would be saved."
80:         If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
90:             strPdfDestinationFolder = FBD.SelectedPath
100:            objUISettings.strDestinationFolder = FBD.SelectedPath
110:            objUISettings.SaveUICommon()
120:            WorkMode = eBatchMode.eBatchEmailsToPdf
130:            For Each objCurItm As ListViewItem In lvEmails.CheckedItems
140:                colItems.Add(objCurItm.Name, objCurItm.Text)
150:            Next objCurItm
160:            If colItems.Count > 0 Then
170:                Me.Hide()
180:                frmOutlookAlert = New fProgress
190:                frmOutlookAlert.ShowDialog(Me)
200:                MyBase.Show()
210:            End If
220:        End If
230:    End If
240:    Exit Sub
L0:
250:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveEmailsToPdfs")
    End Sub

    Private Sub cbSaveFolder_Click(sender As Object, e As EventArgs) Handles cbSaveFolder.Click
        cmsFolder.Show(cbSaveFolder, New Point(0, cbSaveFolder.Height))
    End Sub

    Private Sub cbSaveEmail_Click(sender As Object, e As EventArgs) Handles cbSaveEmail.Click
        If objSelectedEmail Is Nothing Then
            MsgBox("Please select an email first.", vbInformation, APP_TITLE)
            Exit Sub
        End If
        cmsEmail.Show(cbSaveEmail, New Point(0, cbSaveEmail.Height))
    End Sub

    Private Sub cmdAbout_Click(sender As Object, e As EventArgs) Handles cmdAbout.Click
        cmsHelp.Show(cmdAbout, New Point(0, cmdAbout.Height))
    End Sub

    ''' <summary>Checks or unchecks every listed email.</summary>
    Private Sub chkEmails_CheckedChanged(sender As Object, e As EventArgs) Handles chkEmails.CheckedChanged
        For Each objItem As ListViewItem In lvEmails.Items
            objItem.Checked = chkEmails.Checked
        Next
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub

    Private Sub PurchaseNowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PurchaseNowToolStripMenuItem.Click
        PurchaseUrl()
    End Sub

    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        fncRegisterNow()
        ReadUISettings()
        ListEmailsInLV(tvFolders.SelectedNode)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox(APP_TITLE & vbNewLine & "Version " & fncAppVersion() & " (" & GetBitness() & ")" & vbNewLine & vbNewLine & lblVersion.Text, vbInformation, "About " & APP_TITLE)
    End Sub

    ''' <summary>
    ''' Removes the selected attachments from the open email and writes the email back to its .eml
    ''' file; the list of attachments is then shown again.
    ''' </summary>
    Private Sub RemoveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveToolStripMenuItem.Click
10:     On Error GoTo L0
20:     If objSelectedEmail Is Nothing Or lvFiles.SelectedItems.Count = 0 Then Exit Sub
30:     If MsgBox("Remove the selected attachments from this email?", vbQuestion + vbYesNo, APP_TITLE) <> MsgBoxResult.Yes Then Exit Sub
40:     Dim lstNames As New List(Of String)
50:     For Each objItem As ListViewItem In lvFiles.SelectedItems
60:         lstNames.Add(objItem.Text)
70:     Next
80:     Dim objAttachments As Object = objSelectedEmail.Attachments
90:     For i As Integer = objAttachments.Count To 1 Step -1
100:        Dim objAttachment As Object = objAttachments.Item(i)
110:        If lstNames.Contains(objAttachment.DisplayName & " (" & GetSizeReadable(objAttachment.FileSize) & ")") Then objAttachments.Remove(i)
120:    Next
130:    objSelectedEmail.Save()
140:    objSelectedEmail.SaveAs(CStr(wbPreview.Tag), 1024)
150:    For Each strName As String In lstNames
160:        lvFiles.Items.RemoveByKey(strName)
170:    Next
180:    Exit Sub
L0:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.RemoveToolStripMenuItem_Click")
    End Sub

    ''' <summary>
    ''' The layout buttons name their image by key in an image list; Mono cannot draw a radio
    ''' button's image from a list, so each is given its image itself.
    ''' </summary>
    Private Sub fMain_LoadImageKeys(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each objButton As ButtonBase In {cbVertical, cbHorizontal}
            If objButton.ImageList Is Nothing Then Continue For
            Dim objImage As Image = objButton.ImageList.Images(objButton.ImageKey)
            objButton.ImageList = Nothing
            objButton.Image = objImage
        Next
    End Sub

    ' The single-email export menu (cmsEmail): each item saves the previewed email.
    Private Sub ToolStripMenuItem14_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem14.Click
        SaveEmailAs(objSelectedEmail, EXPORT_FILTER_MSG, ".msg", 3)
    End Sub

    Private Sub ToolStripMenuItem15_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem15.Click
        SaveEmailAs(objSelectedEmail, EXPORT_FILTER_MHTML, ".mhtml", 10)
    End Sub

    Private Sub ToolStripMenuItem16_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem16.Click
        SaveEmailAs(objSelectedEmail, EXPORT_FILTER_HTML, ".html", 5)
    End Sub

    Private Sub ToolStripMenuItem17_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem17.Click
        SaveEmailAs(objSelectedEmail, EXPORT_FILTER_RTF, ".rtf", 1)
    End Sub

    Private Sub ToolStripMenuItem18_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem18.Click
        SaveEmailToTxt(objSelectedEmail)
    End Sub

    ''' <summary>Saves one email in the format Redemption's SaveAs type names, under a path the user picks (as SaveEmailToTxt).</summary>
    Private Sub SaveEmailAs(ouiItem As Object, strFilter As String, strExt As String, intType As Integer)
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() = True Then Exit Sub
30:     If ouiItem Is Nothing Then Exit Sub
40:     If IsSupportedMessageClass(ouiItem.MessageClass) = False Then Exit Sub
50:     strOutputEmailPdfFile = Trim(AskForFilePathToSave(strFilter, ouiItem.Subject))
60:     If strOutputEmailPdfFile = "" Then Exit Sub
70:     strOutputEmailPdfFile = fncClearEndSlash(GetFileName250characters(GetFilePathWithoutExtension(strOutputEmailPdfFile))) & strExt
80:     ouiItem.SaveAs(strOutputEmailPdfFile, intType)
90:     Exit Sub
L0:
100:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveEmailAs")
    End Sub

    ''' <summary>Saves the previewed email as a PDF (headers, body and its attachments embedded), as the batch PDF export does.</summary>
    Private Sub ExportAsPDFToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ExportAsPDFToolStripMenuItem2.Click
10:     On Error GoTo L0
20:     If CheckLicenseRequirement() = True Then Exit Sub
30:     If objSelectedEmail Is Nothing Then Exit Sub
40:     If IsSupportedMessageClassForPdfExport(objSelectedEmail.MessageClass) = False Then Exit Sub
50:     strOutputEmailPdfFile = Trim(AskForFilePathToSave(EXPORT_FILTER_PDF, objSelectedEmail.Subject))
60:     If strOutputEmailPdfFile = "" Then Exit Sub
70:     strOutputEmailPdfFile = fncClearEndSlash(GetFileName250characters(GetFilePathWithoutExtension(strOutputEmailPdfFile))) & ".pdf"
80:     Dim strTempMsgFile As String = GetTempFile(GenerateRandomString(8) & ".msg")
90:     objSelectedEmail.SaveAs(strTempMsgFile, 3)
100:    SaveToPdfFromMsg(strTempMsgFile, strOutputEmailPdfFile)
110:    Exit Sub
L0:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ExportAsPDFToolStripMenuItem2_Click")
    End Sub
End Class
