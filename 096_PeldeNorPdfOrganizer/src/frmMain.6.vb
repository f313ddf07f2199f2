' Lists a PDF's embedded attachments, saves some or all of them to disk, and loads a second
' document whose pages can be inserted into the open one. originalPdfDoc is the document being
' edited: the list view items built from it carry each attachment's enumeration index as their
' Name, and the save routines turn that Name back into the embedded file with ElementAt. Inserting
' pages is a two-step handoff. InsertPagesFromOtherDocAdvanced stores the chosen path in
' strInsertFromSourceFile and then starts BackgroundWorkerDoner, whose DoWork reads that path,
' opens it into objPdfFileTobeAdded and loads its thumbnails. cmdDoneInsert_Click closes that
' document and clears the same shared state. Dialog folders and the insert panel width are
' remembered through mSettings.objUISettings.
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the attachment list and its icon list from originalPdfDoc. Each item gets the key
    ''' CStr(lngCounter), the running index of the embedded file in enumeration order. With three
    ''' attachments the keys are "0", "1" and "2", and selecting the third later resolves to
    ''' ElementAt(2) in the save routines. The image list caches one icon per extension, so the
    ''' shell is asked only for the first file of each type. Icon lookup errors are skipped so the
    ''' row is still added. The button caption shows the count, including "Attachments (0)".
    ''' </summary>
    Private Sub ShowExistingFilesfromPdf()
100:    On Error GoTo err_Handler
110:
120:    If originalPdfDoc Is Nothing Then Exit Sub
130:    Dim lngCounter As Integer = 0
140:    Dim strExtension As String = ""
150:
160:    Dim icoExtensionIcon As Icon = Nothing
170:    Dim lvi As ListViewItem = Nothing
180:    lvAttachments.Items.Clear()
190:    ilFiles.Images.Clear()
200:    intTotalAttachments = originalPdfDoc.EmbeddedFiles.Count
210:    If intTotalAttachments > 0 Then
220:        For Each file As Object In originalPdfDoc.EmbeddedFiles
230:            Dim fileSpecification As GemBox.Pdf.PdfFileSpecification = file.Value
240:            Dim embeddedFile As GemBox.Pdf.PdfEmbeddedFile = fileSpecification.EmbeddedFile
250:            strExtension = GetExtensionNameFromFileName(fileSpecification.Name)
260:
270:            If Not ilFiles.Images.ContainsKey(strExtension) Then
280:                On Error Resume Next
290:                icoExtensionIcon = FileAssociatedIcon.GetIconForExtension(strExtension, ShellIconSize.SmallIcon)
300:                ilFiles.Images.Add(strExtension, icoExtensionIcon)
310:                Err.Clear()
320:            End If
330:            lvi = lvAttachments.Items.Add(CStr(lngCounter), fileSpecification.Name, strExtension)
340:            lvi.SubItems.Add(GetFileSizeFromBytes(embeddedFile.Size))
350:            lvi.SubItems.Add(fileSpecification.Description)
360:            lngCounter += 1
370:        Next
380:    End If
390:    cmdShowAttachments.Text = "Attachments (" & intTotalAttachments & ")"
400:    Exit Sub
' Any runtime error jumps here. Erl passes the numbered line that failed to the shared handler.
err_Handler:
420:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWebView.ShowExistingFilesfromPdf")
430:End Sub
#Region "Open Files from disk"
    ' Shows the open dialog with the given filter, starting in the last remembered folder if it
    ' still exists. Returns the chosen path, or an empty string when the user cancels. The folder
    ' is remembered and saved only when the chosen file actually exists. The Count check counts
    ' characters of the path string.
    Public Function OpenFileFromDisk(strFilter As String) As String
100:    On Error GoTo err_Handler
110:
120:    Dim strSelectedFile As String = ""
130:    If My.Computer.FileSystem.DirectoryExists(mSettings.objUISettings.OrganizePdf_OpenFolder) Then
140:        OFD.InitialDirectory = mSettings.objUISettings.OrganizePdf_OpenFolder
150:    End If
160:    OFD.Filter = strFilter
170:    OFD.FileName = ""
180:
190:    If OFD.ShowDialog = DialogResult.OK Then
200:        strSelectedFile = OFD.FileName
210:        Dim strFirstFileName As String = ""
220:        If strSelectedFile.Count > 0 Then
230:            strFirstFileName = strSelectedFile
240:            If My.Computer.FileSystem.FileExists(strFirstFileName) Then
250:                mSettings.objUISettings.OrganizePdf_OpenFolder = fncGetFolderPath(strFirstFileName)
260:                mSettings.objUISettings.SaveUIOrganizePdf()
270:            End If
280:        End If
290:    End If
300:    Return strSelectedFile
310:
320:    Exit Function
' Reaching this handler skips the Return, so a caller then receives Nothing rather than an empty
' string.
err_Handler:
340:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.OpenFileFromDisk")
350:End Function
#End Region

#Region "CONTROLCODES"

#End Region
    ' Opens the settings form modally and drops the reference once it closes.
    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
100:    On Error GoTo err_Handler
200:    Dim dlg As New frmSettings
210:    dlg.ShowDialog()
220:    dlg = Nothing
230:
240:    Exit Sub
err_Handler:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.cmdSettings_Click")
270:End Sub


    ' Shows the About form modally.
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim frmAbout As New frmAbout
        frmAbout.ShowDialog()
    End Sub


    ''' <summary>
    ''' Menu entry that hands off to the shared help routine.
    ''' </summary>
    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub
    ''' <summary>
    ''' Menu entry that hands off to the shared product-link routine.
    ''' </summary>
    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub


    ''' <summary>
    ''' After the modal license form closes, global settings are read again so blnRegistered
    ''' reflects any change made in that form. The window title is then rebuilt with the app version
    ''' and either the registered or the trial label. Errors while closing the license form are
    ''' cleared and ignored.
    ''' </summary>
    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
100:    On Error GoTo err_Handler
110:
120:    Dim frmLicense As New fLicense
130:    frmLicense.ShowDialog()
140:    On Error Resume Next
150:    frmLicense.Close()
160:    frmLicense = Nothing
170:    Err.Clear()
180:
190:    Dim strFileMenuTitle As String = ""
200:    objGlobalSettings.ReadSettings()
210:    If blnRegistered Then
220:        strFileMenuTitle = "REGISTERED EDITION"
230:    Else
240:        strFileMenuTitle = "TRIAL EDITION"
250:    End If
260:    Me.Text = "PeldeNor PDF Organizer" & " (" & fncAppVersion() & ") " & strFileMenuTitle
270:    Exit Sub
' Errors from reading settings or building the title are reported here.
err_Handler:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmShellOptions.cmdAbout_Click")
300:End Sub
    ' The main face of the save split button reuses the Save menu handler, passing Nothing for
    ' both sender and event args.
    Private Sub cmdSavePdf_ButtonClick(sender As Object, e As EventArgs) Handles cmdSavePdf.ButtonClick
        SaveToolStripMenuItem_Click(Nothing, Nothing)
    End Sub
#Region "Save Attachments"

    ''' <summary>
    ''' Button wrapper for saving only the highlighted attachments.
    ''' </summary>
    Private Sub cmdSaveAttachmentsAs_Click(sender As Object, e As EventArgs) Handles cmdSaveAttachmentsAs.Click
100:    On Error GoTo err_Handler
110:
120:    SaveSelectedFiles()
130:
360:    Exit Sub
err_Handler:
380:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWebView.cmdSaveAttachmentsAs_Click")
390:End Sub
    ' Button wrapper for saving every listed attachment.
    Private Sub cmdSaveAllAttachmentsAs_Click(sender As Object, e As EventArgs) Handles cmdSaveAllAttachmentsAs.Click
100:    On Error GoTo err_Handler
110:
120:    SaveAllFilesFromPdf()
130:
360:    Exit Sub
err_Handler:
380:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWebView.cmdSaveAllAttachmentsAs_Click")
390:End Sub
    ' Saves the selected attachments and requires a loaded document with at least one page. A
    ' single selection uses a save dialog prefilled with the name minus its extension, and writes
    ' to exactly the chosen path with FileMode.Create. Two or more selections use a folder browser
    ' instead. Each name is made valid for Windows and then made unique, so "a.pdf" already
    ' present becomes a non-clashing path rather than being overwritten. Each list item's Name is
    ' used as the index into EmbeddedFiles, matching the order ShowExistingFilesfromPdf used when
    ' it built the list. The folder is kept in mSettings.objUISettings for the next dialog.
    Private Sub SaveSelectedFiles()
100:    On Error GoTo err_Handler
110:
120:    If originalPdfDoc Is Nothing Then Exit Sub
130:    If originalPdfDoc.Pages Is Nothing Then Exit Sub
140:    If originalPdfDoc.Pages.Count = 0 Then Exit Sub
150:
160:    If lvAttachments.SelectedItems Is Nothing Then Exit Sub
170:    If lvAttachments.SelectedItems.Count > 0 Then
180:
190:        Dim strLastSaveFolderUsed As String = mSettings.objUISettings.OrganizePdf_LastSaveFolderUsed
200:        Dim lvFiles As ListViewItem = Nothing
210:
220:        If lvAttachments.SelectedItems.Count = 1 Then
230:            lvFiles = lvAttachments.SelectedItems(0)
240:            Dim strFinalFileName As String = ""
250:            Dim blnOkayToSave As Boolean = True
260:            SFD.FileName = GetFileNameWithoutExtension(lvFiles.Text)
270:            SFD.Filter = "All files (*.*)|*.*"
280:            If My.Computer.FileSystem.DirectoryExists(strLastSaveFolderUsed) Then
290:                SFD.InitialDirectory = strLastSaveFolderUsed
300:            End If
310:            If SFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
320:                If SFD.FileName <> "" Then
330:                    strFinalFileName = SFD.FileName
340:                Else
350:                    blnOkayToSave = False
360:                End If
370:            Else
380:                blnOkayToSave = False
390:            End If
400:            If Not blnOkayToSave Then Exit Sub
410:            Dim fileSpecification As GemBox.Pdf.PdfFileSpecification = Nothing
420:
430:            fileSpecification = originalPdfDoc.EmbeddedFiles.ElementAt(lvFiles.Name).Value
440:            If Not fileSpecification Is Nothing Then
450:                Dim embeddedFile As GemBox.Pdf.PdfEmbeddedFile = fileSpecification.EmbeddedFile
460:                Using attachment As Stream = embeddedFile.OpenRead()
470:                    Using fs As FileStream = New FileStream(strFinalFileName, FileMode.Create)
480:                        attachment.CopyTo(fs)
490:                    End Using
500:                End Using
510:            End If
520:            mSettings.objUISettings.OrganizePdf_LastSaveFolderUsed = strLastSaveFolderUsed
530:        Else
540:            FBD.ShowNewFolderButton = True
550:            If My.Computer.FileSystem.DirectoryExists(strLastSaveFolderUsed) Then
560:                FBD.SelectedPath = strLastSaveFolderUsed
570:            End If
580:            FBD.Description = "Choose the destination folder to save the selected files"
590:            If FBD.ShowDialog = DialogResult.OK Then
600:                strLastSaveFolderUsed = FBD.SelectedPath
610:
620:                '###################################################################
630:                Dim destination As String = ""
640:                If originalPdfDoc.EmbeddedFiles.Count > 0 Then
650:                    Dim fileSpecification As GemBox.Pdf.PdfFileSpecification = Nothing
660:                    For Each lvFiles In lvAttachments.SelectedItems
670:                        fileSpecification = originalPdfDoc.EmbeddedFiles.ElementAt(lvFiles.Name).Value
680:                        If Not fileSpecification Is Nothing Then
690:                            Dim embeddedFile As GemBox.Pdf.PdfEmbeddedFile = fileSpecification.EmbeddedFile
700:                            destination = fncClearEndSlash(Trim(strLastSaveFolderUsed)) & "\" & GetValidWindowsFileName(fileSpecification.Name)
710:                            destination = GetFileNamePathWithoutOverwriting(destination)
720:                            Using attachment As Stream = embeddedFile.OpenRead()
730:                                Using fs As FileStream = New FileStream(destination, FileMode.Create)
740:                                    attachment.CopyTo(fs)
750:                                End Using
760:                            End Using
770:                        End If
780:                    Next
790:                    mSettings.objUISettings.OrganizePdf_LastSaveFolderUsed = strLastSaveFolderUsed
800:                End If
810:                '###################################################################
820:
830:            End If
840:        End If
850:    End If
860:    Exit Sub
' A failure partway through a multi-file save lands here. Files already copied stay on disk and
' the rest of the selection is not attempted.
err_Handler:
880:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWebView.SaveSelectedFiles")
890:End Sub
    ' Same folder-based save as the multi-selection path of SaveSelectedFiles, but over every list
    ' item. Names are sanitized and made unique per file, and the chosen folder is stored back
    ' into the settings object. Nothing happens when the list is empty or the user cancels the
    ' folder browser.
    Private Sub SaveAllFilesFromPdf()
100:    On Error GoTo err_Handler
110:
120:    If originalPdfDoc Is Nothing Then Exit Sub
130:    If originalPdfDoc.Pages Is Nothing Then Exit Sub
140:    If originalPdfDoc.Pages.Count = 0 Then Exit Sub
150:
160:    If lvAttachments.Items Is Nothing Then Exit Sub
170:    If lvAttachments.Items.Count > 0 Then
180:
190:        Dim strLastSaveFolderUsed As String = mSettings.objUISettings.OrganizePdf_LastSaveFolderUsed
200:        Dim lvFiles As ListViewItem = Nothing
210:        FBD.ShowNewFolderButton = True
220:        If My.Computer.FileSystem.DirectoryExists(strLastSaveFolderUsed) Then
230:            FBD.SelectedPath = strLastSaveFolderUsed
240:        End If
250:        FBD.Description = "Choose the destination folder to save all the files to"
260:        If FBD.ShowDialog = DialogResult.OK Then
270:            strLastSaveFolderUsed = FBD.SelectedPath
280:
290:            Dim destination As String = ""
300:            If originalPdfDoc.EmbeddedFiles.Count > 0 Then
310:                Dim fileSpecification As GemBox.Pdf.PdfFileSpecification = Nothing
320:                For Each lvFiles In lvAttachments.Items
330:                    fileSpecification = originalPdfDoc.EmbeddedFiles.ElementAt(lvFiles.Name).Value
340:                    If Not fileSpecification Is Nothing Then
350:                        Dim embeddedFile As GemBox.Pdf.PdfEmbeddedFile = fileSpecification.EmbeddedFile
360:                        destination = fncClearEndSlash(Trim(strLastSaveFolderUsed)) & "\" & GetValidWindowsFileName(fileSpecification.Name)
370:                        destination = GetFileNamePathWithoutOverwriting(destination)
380:                        Using attachment As Stream = embeddedFile.OpenRead()
390:                            Using fs As FileStream = New FileStream(destination, FileMode.Create)
400:                                attachment.CopyTo(fs)
410:                            End Using
420:                        End Using
430:                    End If
440:                Next
450:                mSettings.objUISettings.OrganizePdf_LastSaveFolderUsed = strLastSaveFolderUsed
460:            End If
470:        End If
480:    End If
490:    Exit Sub
' Errors from the folder dialog or any stream copy are reported here, ending the loop.
err_Handler:
510:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWebView.SaveAllFilesFromPdf")
520:End Sub


#End Region


    ' Delete removes the selected page(s) through DeletePageFromPdf, and Enter opens the preview.
    ' Keys.Enter and Keys.Return share one value, so both tests match the same key.
    Private Sub lvPages_KeyDown(sender As Object, e As KeyEventArgs) Handles lvPages.KeyDown
100:    On Error GoTo err_Handler
110:
120:
130:
140:
150:
160:
170:    If e.KeyCode = Keys.Delete Then
180:
190:        DeletePageFromPdf()
200:
210:    ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
220:        PreViewPdfPage()
250:
260:    End If
270:    Exit Sub
err_Handler:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmMergePDFs.lvFiles_KeyDown")
300:End Sub


    ' Shortcuts for the list of donor-document pages. Ctrl+A selects every item; because Modifiers
    ' must equal Control exactly, Ctrl+Shift+A does nothing. Enter previews the page, and Insert
    ' copies the selected pages into the open document.
    Private Sub lvPagesDoner_KeyDown(sender As Object, e As KeyEventArgs) Handles lvPagesDoner.KeyDown
100:    On Error GoTo err_Handler
110:
120:    If e.KeyCode = Keys.A And e.Modifiers = Keys.Control Then
130:        For Each lvi As ListViewItem In lvPagesDoner.Items
140:            lvi.Selected = True
150:        Next
160:    ElseIf e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
170:        PreViewPdfPage()
180:    ElseIf e.KeyCode = Keys.Insert Then
190:        AddSelectedPagesFromDonerToOriginal()
200:    End If
220:
230:    Exit Sub
err_Handler:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmMergePDFs.lvPagesDoner_KeyDown")
260:End Sub
    Private Sub lvPages_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvPages.SelectedIndexChanged

    End Sub
#Region "Code for Insert PDFs"
    ''' <summary>
    ''' Menu entry for inserting pages from another file.
    ''' </summary>
    Private Sub FromFilesAdvancedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FromFilesAdvancedToolStripMenuItem.Click
        InsertPagesFromOtherDocAdvanced()
    End Sub
    ''' <summary>
    ''' Starts loading a donor file whose pages can be inserted into the open document. Any running
    ''' donor load is asked to stop first; CancelAsync only sets a request that the worker must
    ''' observe. The insert panel's width is stored only while it is showing, and then the panel
    ''' collapses. The previous donor document is closed and the donor list is cleared before the
    ''' panel reopens. The buttons stay disabled while loading. If the reopened right panel is
    ''' narrower than 200 pixels, the splitter distance and the stored width are both forced to 200:
    ''' a stored 900 on a 1000-pixel split leaves the right side under 200, so the splitter goes to
    ''' 200. strInsertFromSourceFile must be set before RunWorkerAsync because DoWork reads it.
    ''' </summary>
    Private Sub InsertPagesFromOtherDocAdvanced()
100:    On Error GoTo err_Handler
110:
120:    If originalPdfDoc Is Nothing Then Exit Sub
130:    If originalPdfDoc.Pages Is Nothing Then Exit Sub
140:    If originalPdfDoc.Pages.Count = 0 Then Exit Sub
150:
160:    BackgroundWorkerDoner.CancelAsync()
170:    LoadPageThumbnailSize()
180:    mSettings.objUISettings.ReadUIInsertOfficeDocs()
190:    OFD.Filter = GetSupportedFileFilters()
200:    OFD.Multiselect = False
210:    OFD.FilterIndex = 0
220:    Dim strInsertFromFolder As String = mSettings.objUISettings.InsertOfficeDocs_Folder
230:    If My.Computer.FileSystem.DirectoryExists(strInsertFromFolder) Then
240:        OFD.InitialDirectory = strInsertFromFolder
250:    End If
260:
270:    If OFD.ShowDialog = DialogResult.OK Then
280:        strInsertFromSourceFile = ""
290:        strInsertFromSourceFile = OFD.FileName
300:        strInsertFromFolder = fncGetFolderPath(strInsertFromSourceFile)
310:        If strInsertFromSourceFile <> "" Then
320:            If Not splitMain.Panel2Collapsed Then
330:                If tlpRight.Visible Then
340:                    mSettings.objUISettings.OrganizePdf_InsertPanelWidth = splitMain.SplitterDistance
350:                End If
360:                splitMain.Panel2Collapsed = True
370:            End If
380:            lvPagesDoner.Items.Clear()
390:            ilPagesDoner.Images.Clear()
400:            If Not objPdfFileTobeAdded Is Nothing Then
410:                objPdfFileTobeAdded.Close()
420:            End If
430:            objPdfFileTobeAdded = Nothing
440:            pb.Visible = True
450:            cmdDoneInsert.Enabled = False
460:            cmdChooseDoner.Enabled = False
470:            splitMain.Panel2Collapsed = False
480:            splitMain.SplitterDistance = mSettings.objUISettings.OrganizePdf_InsertPanelWidth
490:            If splitMain.Panel2.Width < 200 Then
500:                mSettings.objUISettings.OrganizePdf_InsertPanelWidth = 200
510:                splitMain.SplitterDistance = 200
520:            End If
530:            tlpRight.Visible = True
540:            tlpAttachments.Visible = False
550:            BackgroundWorkerDoner.RunWorkerAsync()
560:            mSettings.objUISettings.InsertOfficeDocs_Folder = strInsertFromFolder
570:            mSettings.objUISettings.SaveUIInsertOfficeDocs()
580:        End If
590:    End If
600:    cmdShowAttachments.CheckState = If(tlpAttachments.Visible, CheckState.Checked, CheckState.Unchecked)
610:
620:    Exit Sub
' Errors from the dialog, panel layout or worker start are reported here.
err_Handler:
640:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.InsertPagesFromOtherDocAdvanced")
650:End Sub
    ' Closes the insert panel only when it is open and visible. It saves the splitter position,
    ' collapses the panel and requests cancellation of the donor load. It then clears the donor
    ' thumbnails, closes the donor document and clears the file caption.
    Private Sub cmdDoneInsert_Click(sender As Object, e As EventArgs) Handles cmdDoneInsert.Click
100:    On Error GoTo err_Handler
110:
120:    If Not splitMain.Panel2Collapsed And tlpRight.Visible Then
130:        mSettings.objUISettings.OrganizePdf_InsertPanelWidth = splitMain.SplitterDistance
140:        splitMain.Panel2Collapsed = Not splitMain.Panel2Collapsed
150:        BackgroundWorkerDoner.CancelAsync()
160:        lvPagesDoner.Items.Clear()
170:        ilPagesDoner.Images.Clear()
180:        strInsertFromSourceFile = ""
190:        If Not objPdfFileTobeAdded Is Nothing Then
200:            objPdfFileTobeAdded.Close()
210:        End If
220:        objPdfFileTobeAdded = Nothing
230:        UpdateOriginalFileCaption("")
240:    End If
250:    Exit Sub
' Errors while closing the donor panel are reported here.
err_Handler:
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.cmdDoneInsert_Click")
280:End Sub

    ' Runs on the worker thread. A file that is not a PDF is first converted into a temporary file
    ' named with seven random characters, after a progress report at value 1. A PDF is used as it
    ' is. The file is then opened into objPdfFileTobeAdded, with a password attempt allowed. Only
    ' when that succeeds is the page count refreshed. The password that worked and the DoWork args
    ' (for cancellation and progress) go to the thumbnail loader. Thumbnails load only if the
    ' converted or source file exists.
    Private Sub BackgroundWorkerDoner_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorkerDoner.DoWork
100:    On Error GoTo err_Handler
110:
120:    Dim strPdfFile As String = ""
130:    Dim strConvertedPdfFile As String = ""
140:    Dim strMessage As String = ""
150:
160:    Dim strPasswordUsedToOpen As String = ""
170:    strMessage = "Processing " & fncGetFileName(strInsertFromSourceFile) & "..."
180:
190:
200:    If Not IsPdfFile(strInsertFromSourceFile) Then
210:        BackgroundWorkerDoner.ReportProgress(1, New ProgressDialogUpdate(strMessage, 1))
220:        strPdfFile = fncClearEndSlash(mFileHandling.GetWindowsTempPTPCFolder()) & "\" & GenerateRandomString(7) & ".pdf"
230:        strConvertedPdfFile = mMain.FileToPDF(strInsertFromSourceFile, strPdfFile, True, False, "")
240:    Else
250:        strConvertedPdfFile = strInsertFromSourceFile
260:    End If
270:
280:    strPasswordUsedToOpen = ""
290:    If TryPasswordProtectedPDF(objPdfFileTobeAdded, strConvertedPdfFile, strPasswordUsedToOpen, True) Then
300:        intTotalPdfPagesDoner = objPdfFileTobeAdded.Pages.Count
310:    End If
320:    If My.Computer.FileSystem.FileExists(strConvertedPdfFile) Then
330:        loadPagesThumbnailsFromPdfFile(strConvertedPdfFile, e, intTotalPdfPagesDoner, strPasswordUsedToOpen)
340:    End If
350:    Exit Sub
' Errors are handled here inside DoWork, so RunWorkerCompleted receives no exception in e.Error.
err_Handler:
370:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.BackgroundWorker1_DoWork")
380:End Sub
    ' Returns the placeholder page image that matches the current thumbnail size setting. Each
    ' size comes from a hidden picture box on the form.
    Private Function GetDefaultThumbnailPageKey() As Image
        Dim objBitmap As Image = Nothing
        Select Case objGlobalSettings.intThumbnailChoice
            Case ThumbnailQuality.Small_64
                objBitmap = picThumbnailSmall.Image
            Case ThumbnailQuality.Large_128
                objBitmap = picThumbnailMedium.Image
            Case ThumbnailQuality.XLarge_248
                objBitmap = picThumbnailLarge.Image
            ' Any other setting value is shown in a message box, and the function returns Nothing.
            Case Else
                MsgBox(objGlobalSettings.intThumbnailChoice)
        End Select
        Return objBitmap
    End Function


#End Region
End Class
