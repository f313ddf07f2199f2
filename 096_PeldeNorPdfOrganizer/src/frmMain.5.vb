' Page-organizing and attachment commands for the main PDF form, built on GemBox.Pdf. Menu and
' button handlers mostly forward to a few workers that share form state: originalPdfDoc (the
' loaded document), strLoadedPdfFile, blnChangesMadeToPdf (drives the save prompt on close),
' lvPages (whose item index is used as the page index) and lvAttachments. Opening, reloading and
' resetting all end by starting BackgroundWorker1 after ResetAll or a fresh load. Each routine
' uses On Error GoTo with numbered labels, so Erl can report the last label reached to the global
' error handler.
Imports System.IO
Imports GemBox.Pdf

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing unless a document with at least one page is loaded; ResetAll runs before the
    ''' background worker is started again.
    ''' </summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
10:     On Error GoTo L0

20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     If originalPdfDoc.Pages Is Nothing Then Exit Sub
40:     If originalPdfDoc.Pages.Count = 0 Then Exit Sub


50:     ResetAll()

60:     BackgroundWorker1.RunWorkerAsync()

70:     Exit Sub
' Err.Description, Err.Number and Erl (the last numbered label reached) go to the shared handler
' with a routine-name string that tags the report.
L0:
80:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.cmdReset_Click") ''debug

    End Sub

    Private Sub SaveSelectedPagesAsAPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveSelectedPagesAsAPDFToolStripMenuItem.Click

        Call SaveSelectedPagesToPdf()

    End Sub
    ''' <summary>
    ''' Asks for a target file name and writes the selected pages to it as a new PDF; also reached
    ''' from SaveToolStripMenuItem1.
    ''' </summary>
    Private Sub SaveSelectedPagesToPdf()

10:     On Error GoTo L0

20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     If originalPdfDoc.Pages Is Nothing Then Exit Sub
40:     If originalPdfDoc.Pages.Count = 0 Then Exit Sub
        ' Exits silently once the license module reports that the trial is over, before any dialog
        ' is shown.
        If mLicense.IsTrialOver() = True Then Exit Sub

50:     Dim strSavedFile As String = ""
60:     Dim blnSaveSelected As Boolean = True

70:     SFD.FileName = mFileHandling.GetFileNameWithoutExtension(strLoadedPdfFile) & ".pdf"
80:     SFD.Filter = "PDF files (*.pdf)|*.pdf"
90:     SFD.InitialDirectory = mSettings.objUISettings.OrganizePdf_SavedFolder

100:    If SFD.ShowDialog = Windows.Forms.DialogResult.OK Then
110:        If SFD.FileName <> "" Then
120:            strSavedFile = mFileHandling.EnsurePDFExtension(SFD.FileName)
130:        Else
140:            blnSaveSelected = False
150:        End If
160:    Else
170:        blnSaveSelected = False
180:    End If

190:    If blnSaveSelected = False Then Exit Sub
200:    Call SaveSelectedPagesAs(originalPdfDoc, strSavedFile)

210:    mSettings.objUISettings.OrganizePdf_SavedFolder = mFileHandling.fncGetFolderPath(strSavedFile)
        ' Clears the unsaved-changes flag, so closing the form after this save does not bring up
        ' the save prompt.
        blnChangesMadeToPdf = False

220:    Exit Sub
L0:
230:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.SaveSelectedPagesAsAPDFToolStripMenuItem_Click") ''debug

    End Sub

    ''' <summary>
    ''' Copies each selected list item's page into a new document, using the item's Index as the
    ''' page index, so lvPages must list pages in document order. Example: items 0 and 2 selected
    ''' give a two-page file holding pages 1 and 3 of the source, in the order SelectedItems
    ''' enumerates them.
    ''' </summary>
    Public Sub SaveSelectedPagesAs(ByRef originalPdfDoc As PdfDocument, outputPdf As String)
10:     On Error GoTo L0

20:     If lvPages.SelectedItems Is Nothing Then Exit Sub
30:     If lvPages.SelectedItems.Count = 0 Then Exit Sub

        ' The ByRef parameter has the same name as the form field, so inside this routine
        ' originalPdfDoc refers to the argument.
        Dim newDoc As PdfDocument
40:     newDoc = New PdfDocument

50:     For Each objLVI As ListViewItem In lvPages.SelectedItems
60:         newDoc.Pages.AddClone(originalPdfDoc.Pages(objLVI.Index))
70:     Next

80:     newDoc.Save(outputPdf)
90:     newDoc.Close()

100:    newDoc = Nothing

110:    Exit Sub
L0:
120:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.SaveSelectedPagesAs") ''debug

    End Sub

    ''' <summary>
    ''' Rotate_90 is used here and by the Rotate menu item, while the counter-clockwise item passes
    ''' Rotate_270.
    ''' </summary>
    Private Sub cmdRotate_ButtonClick(sender As Object, e As EventArgs) Handles cmdRotate.ButtonClick
10:     On Error GoTo L0

20:     Call RotatePage(SelectPdf.PdfPageRotation.Rotate_90)
30:     Exit Sub
L0:
40:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.cmdRotate_ButtonClick") ''debug
    End Sub

    ''' <summary>
    ''' Yes saves before closing and No closes without saving. Cancel, or dismissing the box, sets
    ''' e.Cancel and keeps the form open.
    ''' </summary>
    Private Sub frmEditPdf_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
10:     On Error GoTo L0

20:     If blnChangesMadeToPdf = True Then
            ' The prompt only appears when some edit path has set blnChangesMadeToPdf.
            Dim bResult As MsgBoxResult

30:         bResult = MsgBox("The PDF document has changed. Do you want to save it?", vbQuestion + vbYesNoCancel, "PeldeNor PDF Organizer")

40:         If bResult = MsgBoxResult.Yes Then
50:             SaveChangesToPdf()
60:         ElseIf bResult = MsgBoxResult.No Then
70:         Else
80:             e.Cancel = True
90:         End If

100:    End If

110:    Call SaveUiSettings()
120:    Call DisposeAllObjects()

130:    Exit Sub
' On error the handler is called and the close is not cancelled by this routine.
L0:
140:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.frmEditPdf_FormClosing") ''debug

    End Sub
    ''' <summary>
    ''' Returns immediately. It is called from FormClosing after the UI settings are saved.
    ''' </summary>
    Private Sub DisposeAllObjects()
        Exit Sub
    End Sub
    Private Sub InsertBlankPageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertBlankPageToolStripMenuItem.Click
        AddBlankPage()
    End Sub

    Private Sub InsertPagesFromOtherDocumentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertPagesFromOtherDocumentsToolStripMenuItem.Click
        InsertPagesFromOtherDocs()
    End Sub

    Private Sub InsertWebPagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertWebPagesToolStripMenuItem.Click
        InsertWebPages()
    End Sub

    Private Sub DeleteSelectedPagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteSelectedPagesToolStripMenuItem.Click
        DeletePageFromPdf()
    End Sub

    Private Sub RotateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RotateToolStripMenuItem.Click
        Call RotatePage(SelectPdf.PdfPageRotation.Rotate_90)
    End Sub

    ''' <summary>
    ''' Three quarter turns clockwise give the counter-clockwise rotation for this item.
    ''' </summary>
    Private Sub Rotate90CCWToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Rotate90CCWToolStripMenuItem.Click
        Call RotatePage(SelectPdf.PdfPageRotation.Rotate_270)
    End Sub

    Private Sub SaveToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem1.Click
        SaveSelectedPagesToPdf()

    End Sub

    Private Sub SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem.Click
        SaveSelectedPagesAsTiFF()
    End Sub
    ''' <summary>
    ''' Writes the selected pages to one multi-page TIFF. It needs a loaded document and at least
    ''' one selected page.
    ''' </summary>
    Private Sub SaveSelectedPagesAsTiFF()
10:     On Error GoTo L0
20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     If originalPdfDoc.Pages Is Nothing Then Exit Sub
40:     If originalPdfDoc.Pages.Count = 0 Then Exit Sub
50:     If lvPages.SelectedItems Is Nothing Then Exit Sub
60:     If lvPages.SelectedItems.Count = 0 Then Exit Sub
        ' Uses the same trial check as the PDF save path.
        If mLicense.IsTrialOver() = True Then Exit Sub

70:     Dim strSavedFile As String = ""
80:     Dim blnSaveSelected As Boolean = True


90:     SFD.InitialDirectory = mSettings.objUISettings.OrganizePdf_SavedFolder

100:    If SFD.ShowDialog = Windows.Forms.DialogResult.OK Then
110:        If SFD.FileName <> "" Then
120:            strSavedFile = mFileHandling.EnsureFileFExtension(SFD.FileName, ".tiff")
130:        Else
140:            blnSaveSelected = False
150:        End If
160:    Else
170:        blnSaveSelected = False
180:    End If

190:    strSavedFile = mFileHandling.GetTruncatedFullFilePath(strSavedFile)
200:    If blnSaveSelected = False Then Exit Sub

        ' The selected pages are first cloned into a temporary PDF document, in the same way as
        ' SaveSelectedPagesAs, and that document is then rendered as images.
        Dim newDoc As PdfDocument
210:    newDoc = New PdfDocument

220:    For Each objLVI As ListViewItem In lvPages.SelectedItems
230:        newDoc.Pages.AddClone(originalPdfDoc.Pages(objLVI.Index))
240:    Next

        ' PageCount is set to the number of cloned pages so that every page becomes a frame of one
        ' file. For example, 3 selected pages give a 3-frame, LZW-compressed TIFF at 200 by 200
        ' dpi.
        Dim tiffSaveOptions As ImageSaveOptions
250:    tiffSaveOptions = New ImageSaveOptions(ImageSaveFormat.Tiff)
260:    tiffSaveOptions.PageCount = newDoc.Pages.Count
270:    tiffSaveOptions.TiffCompression = TiffCompression.Lzw
280:    tiffSaveOptions.DpiX = 200
290:    tiffSaveOptions.DpiY = 200

300:    newDoc.Save(strSavedFile, tiffSaveOptions)
310:    newDoc.Close()

320:    newDoc = Nothing
330:    mSettings.objUISettings.OrganizePdf_SavedFolder = mFileHandling.fncGetFolderPath(strSavedFile)
        ' Records the save folder for the next dialog and clears the change flag, as the PDF save
        ' does.
        blnChangesMadeToPdf = False

340:    Exit Sub
L0:
350:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.SaveSelectedPagesAsTiFF") ''debug

    End Sub

    Private Sub SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem1.Click
        SaveSelectedPagesAsTiFF()

    End Sub

    Private Sub lvPages_DoubleClick(sender As Object, e As EventArgs) Handles lvPages.DoubleClick
        PreViewPdfPage()
    End Sub
    ''' <summary>
    ''' Previews a page only when exactly one item is selected. With several items selected it
    ''' returns without showing anything.
    ''' </summary>
    Private Sub PreViewPdfPage()
10:     On Error GoTo L0

        ' An empty page list ends the routine before the selection is checked.
        If lvPages.Items.Count = 0 Then Exit Sub
20:     If lvPages.SelectedItems Is Nothing Then Exit Sub
30:     If lvPages.SelectedItems.Count = 0 Then Exit Sub

40:     If lvPages.SelectedItems.Count > 1 Then Exit Sub

50:     Dim intPdfIndex = 0
60:     If lvPages.SelectedItems.Count = 1 Then
70:         intPdfIndex = lvPages.SelectedItems.Item(0).Index
80:         Call mPDF.ViewPdfPage(originalPdfDoc, intPdfIndex, mFileHandling.fncGetFileName(strLoadedPdfFile))
90:     End If

100:    Exit Sub
L0:
130:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.lvPages_DoubleClick") ''debug
    End Sub

    ''' <summary>
    ''' Applies a minimum size of 800 by 600 only in the Normal window state. For example, resizing
    ''' to 700 by 650 snaps the width to 800 and leaves the height at 650.
    ''' </summary>
    Private Sub frmEditPdf_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
10:     On Error GoTo L0

20:     If WindowState = FormWindowState.Normal Then
30:         Dim intWidth As Integer = Me.Width
40:         Dim intHeight As Integer = Me.Height

50:         If intWidth < 800 Then
60:             Me.Width = 800
70:         End If
80:         If intHeight < 600 Then
90:             Me.Height = 600
100:        End If
110:    End If
120:    Exit Sub

L0:
130:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf_ResizeEnd") ''debug

    End Sub

    ''' <summary>
    ''' If the right panel is open and tlpRight is showing, the panel stays open and its content
    ''' switches to the attachment list. Otherwise the panel's collapsed state is toggled.
    ''' </summary>
    Private Sub cmdAttachments_Click(sender As Object, e As EventArgs) Handles cmdShowAttachments.Click
10:     On Error GoTo L0

        ' The caption is cleared first, and nothing else happens while no pages are listed.
        UpdateOriginalFileCaption("")
        ' The button's check state then follows the panel. When the panel opens, the saved
        ' splitter width is restored; when it collapses, the current width is saved to the UI
        ' settings.
        If lvPages.Items.Count = 0 Then Exit Sub

30:     If tlpRight.Visible = True And splitMain.Panel2Collapsed = False Then
40:     Else
50:         splitMain.Panel2Collapsed = Not (splitMain.Panel2Collapsed)
60:     End If


70:     If splitMain.Panel2Collapsed = True Then
80:         cmdShowAttachments.CheckState = CheckState.Unchecked
90:     Else
100:        cmdShowAttachments.CheckState = CheckState.Checked
110:    End If

120:    If splitMain.Panel2Collapsed = False Then
130:        tlpAttachments.Visible = True
140:        tlpRight.Visible = False
150:        splitMain.SplitterDistance = mSettings.objUISettings.OrganizePdf_AttachmentPanelWidth
160:    Else
170:        mSettings.objUISettings.OrganizePdf_AttachmentPanelWidth = splitMain.SplitterDistance
180:    End If


190:    Exit Sub

L0:
200:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cmdAttachments_Click") ''debug
    End Sub

    ''' <summary>
    ''' Always toggles the panel, unlike the show button. The check-state and width handling match
    ''' cmdAttachments_Click.
    ''' </summary>
    Private Sub cmdHideAttachmentsPanel_Click(sender As Object, e As EventArgs) Handles cmdHideAttachmentsPanel.Click
10:     On Error GoTo L0

20:     splitMain.Panel2Collapsed = Not (splitMain.Panel2Collapsed)


30:     If splitMain.Panel2Collapsed = True Then
40:         cmdShowAttachments.CheckState = CheckState.Unchecked
50:     Else
60:         cmdShowAttachments.CheckState = CheckState.Checked
70:     End If

80:     If splitMain.Panel2Collapsed = False Then
90:         tlpAttachments.Visible = True
100:        tlpRight.Visible = False
110:        splitMain.SplitterDistance = mSettings.objUISettings.OrganizePdf_AttachmentPanelWidth
120:    Else
130:        mSettings.objUISettings.OrganizePdf_AttachmentPanelWidth = splitMain.SplitterDistance
140:    End If


150:    Exit Sub

L0:
160:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cmdHideAttachmentsPanel_Click") ''debug

    End Sub

    Private Sub lvAttachments_DoubleClick(sender As Object, e As EventArgs) Handles lvAttachments.DoubleClick
        subOpenAttachmentFile()
    End Sub

    ''' <summary>
    ''' Writes the selected embedded file into the application's temp folder and opens it with the
    ''' shell. Exactly one attachment must be selected.
    ''' </summary>
    Private Sub subOpenAttachmentFile()

10:     On Error GoTo L0

20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     If originalPdfDoc.Pages Is Nothing Then Exit Sub
40:     If originalPdfDoc.Pages.Count = 0 Then Exit Sub

50:     If lvAttachments.SelectedItems Is Nothing Then Exit Sub
60:     If lvAttachments.SelectedItems.Count = 0 Then Exit Sub

70:     If lvAttachments.SelectedItems.Count > 1 Then Exit Sub

80:     Dim strFolder As String = ""
90:     Dim objLVI As ListViewItem = Nothing

100:    objLVI = lvAttachments.SelectedItems.Item(0)

110:    If Not objLVI Is Nothing Then
120:        strFolder = Path.GetFileName(objLVI.Text)
            ' Path.GetFileName keeps only the last part of the item text, so "docs\a.txt" becomes
            ' "a.txt". Empty names and the dot entries are refused.
            If strFolder = "" OrElse strFolder = "." OrElse strFolder = ".." Then Exit Sub

130:        Dim strWindowsTemp As String = ""
140:        strWindowsTemp = mFileHandling.fncClearEndSlash(mFileHandling.GetWindowsTempPTPCFolder())
150:        Dim strFilePath As String = ""

160:        Dim objFileSpec As PdfFileSpecification = Nothing

170:        objFileSpec = originalPdfDoc.EmbeddedFiles.ElementAt(CInt(objLVI.Name)).Value

180:        If Not objFileSpec Is Nothing Then
190:            strFilePath = mFileHandling.fncClearEndSlash(strWindowsTemp) & "\" & strFolder
                ' The full path of the target file must have the temp folder itself as its parent
                ' folder, or nothing is written.
                If Not String.Equals(Path.GetDirectoryName(Path.GetFullPath(strFilePath)), Path.GetFullPath(strWindowsTemp).TrimEnd(Path.DirectorySeparatorChar), StringComparison.OrdinalIgnoreCase) Then Exit Sub
200:            Dim objEmbeddedFile As PdfEmbeddedFile = objFileSpec.EmbeddedFile
210:            Using fileStream As Stream = objEmbeddedFile.OpenRead()
220:                Using memoryStream As New FileStream(strFilePath, FileMode.Create)
230:                    fileStream.CopyTo(memoryStream)
240:                End Using
250:            End Using

260:            If My.Computer.FileSystem.FileExists(strFilePath) Then
270:                mFileHandling.ExecuteShell(strFilePath, "")
280:            End If
290:        End If

300:    End If

310:    Exit Sub

' The item's Name is read as a number and used, through ElementAt, as the position of the
' attachment in EmbeddedFiles.
L0:
320:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWebView.subOpenAttachmentFile") ''debug
    End Sub

    Private Sub cmdRemoveAttachments_Click(sender As Object, e As EventArgs) Handles cmdRemoveAttachments.Click
        DeleteSelectedFileFromPdf()
    End Sub

    ''' <summary>
    ''' Removes one attachment after a Yes/No confirmation. When several are selected nothing is
    ''' removed, but the count caption is still refreshed.
    ''' </summary>
    Private Sub DeleteSelectedFileFromPdf()
10:     On Error GoTo L0

20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     If originalPdfDoc.Pages Is Nothing Then Exit Sub
40:     If originalPdfDoc.Pages.Count = 0 Then Exit Sub
50:     If lvAttachments.SelectedItems Is Nothing Then Exit Sub

60:     If lvAttachments.SelectedItems.Count > 0 Then
70:         Dim objLVI As ListViewItem = Nothing

80:         If lvAttachments.SelectedItems.Count = 1 Then
90:             objLVI = lvAttachments.SelectedItems.Item(0)

100:            Dim bResult As MsgBoxResult

110:            bResult = MsgBox("Are you sure you want to remove the attachment '" & objLVI.Text & "' permanently from " & mFileHandling.fncGetFileName(strPdfFile) & "?", vbQuestion + vbYesNo, Nothing)
120:            If bResult = MsgBoxResult.Yes Then
130:                originalPdfDoc.EmbeddedFiles.RemoveAt(CInt(objLVI.Name))
                    ' Marks the document as changed, then rebuilds the attachment list from the
                    ' document so that each item's Name matches a position in EmbeddedFiles again.
                    blnChangesMadeToPdf = True

150:                Call ShowExistingFilesfromPdf()
160:            End If
170:        End If

180:    End If

190:    intTotalAttachments = originalPdfDoc.EmbeddedFiles.Count
200:    cmdShowAttachments.Text = "Attachments (" & intTotalAttachments & ")"

210:    Exit Sub
' The caption always shows the current count. For example, with 3 attachments, removing one gives
' "Attachments (2)".
L0:
220:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWebView.DeleteSelectedFileFromPdf") ''debug

    End Sub

    ''' <summary>
    ''' Lets the user pick several files. Each one not on the banned-format list is embedded through
    ''' AddNewFileToList, and the banned ones are reported together in a single message.
    ''' </summary>
    Private Sub cmdAddAttachments_Click(sender As Object, e As EventArgs) Handles cmdAddAttachments.Click
10:     On Error GoTo L0

20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     If originalPdfDoc.Pages Is Nothing Then Exit Sub
40:     If originalPdfDoc.Pages.Count = 0 Then Exit Sub

50:     OFD.Filter = "All file (*.*)|*.*"
60:     OFD.Multiselect = True
70:     OFD.FilterIndex = 0

80:     Dim strInitialDir As String = ""

90:     strInitialDir = mSettings.objUISettings.OrganizePdf_OpenFolder
100:    If My.Computer.FileSystem.DirectoryExists(strInitialDir) = True Then
110:        OFD.InitialDirectory = strInitialDir
120:    End If

130:    Dim strNonSupportedFiles As String = ""

140:    If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
150:        If OFD.FileNames.Count > 0 Then
160:            strInitialDir = mFileHandling.fncGetFolderPath(OFD.FileNames(0))

170:            For Each strF In OFD.FileNames
180:                If mFileExtension.IsBannedFileFormat(strF) = False Then
190:                    If AddNewFileToList(strF) Then
                            ' Only files that were actually embedded set the change flag and raise
                            ' intNewAttachmentsCount. Files already in the list, missing files or
                            ' failed adds leave both unchanged.
                            blnChangesMadeToPdf = True
200:                        intNewAttachmentsCount = intNewAttachmentsCount + 1
210:                    End If
220:                Else
230:                    If strNonSupportedFiles = "" Then
240:                        strNonSupportedFiles = mFileHandling.fncGetFileName(strF)
250:                    Else
260:                        strNonSupportedFiles = strNonSupportedFiles & vbCrLf & mFileHandling.fncGetFileName(strF)
270:                    End If

280:                End If

290:            Next

300:            intTotalAttachments = originalPdfDoc.EmbeddedFiles.Count
310:            cmdShowAttachments.Text = "Attachments (" & intTotalAttachments & ")"

320:            If strNonSupportedFiles <> "" Then
330:                MsgBox("The following files are not supported for insertion into PDF document as attachments:" & vbCrLf & vbCrLf & strNonSupportedFiles, vbCritical)
340:            End If
350:        End If
360:    End If

370:    Exit Sub
' The banned names are joined with line breaks, so choosing a.txt and two banned files lists those
' two names on separate lines.
L0:
380:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWebView.cmdAddAttachments_Click") ''debug

    End Sub
    ''' <summary>
    ''' Embeds a file into originalPdfDoc and adds a row to lvAttachments, keyed by its full path so
    ''' the same path is not listed twice. Returns True only when both steps succeed; the error path
    ''' returns the default, False.
    ''' </summary>
    Private Function AddNewFileToList(strFile As String) As Boolean
10:     On Error GoTo L1

20:     Dim strExtension As String = ""
40:     Dim icoF As Icon = Nothing
50:     Dim lvi As ListViewItem = Nothing
60:     Dim blnAdded As Boolean = False

70:     Dim strDescription As String = ""

80:     Dim objFileSpec As GemBox.Pdf.PdfFileSpecification = Nothing


90:     If lvAttachments.Items.ContainsKey(strFile) = False Then
100:        If My.Computer.FileSystem.FileExists(strFile) = True Then
110:            On Error Resume Next
120:            objFileSpec = originalPdfDoc.EmbeddedFiles.Add(strFile).Value
130:            Err.Clear()

140:            On Error GoTo L1
150:            If Not objFileSpec Is Nothing Then
170:                strDescription = ""
180:                objFileSpec.Description = strDescription


190:                strExtension = mFileHandling.GetExtensionNameFromFileName(strFile)

210:                If Not ilFiles.Images.ContainsKey(strExtension) Then
220:                    On Error Resume Next
230:                    icoF = FileAssociatedIcon.GetIconForExtension(strExtension, ShellIconSize.SmallIcon)
240:                    ilFiles.Images.Add(strExtension, icoF)
250:                    Err.Clear()
260:                End If

270:                On Error GoTo L1
280:                Dim objFI As New IO.FileInfo(strFile)

290:                lvi = lvAttachments.Items.Add(strFile, mFileHandling.fncGetFileName(strFile), strExtension)
300:                lvi.Checked = True
310:                lvi.SubItems.Add(mFileHandling.GetFileSizeFromBytes(objFI.Length))
320:                lvi.Tag = strFile
330:                lvi.SubItems.Add("")
                    blnAdded = True
340:            End If
350:        End If
360:    End If


        ' The row uses the file name as its text and the extension as its image key, with the size
        ' and an empty text as sub-items. Icons are fetched once for each extension and cached in
        ' ilFiles.
        Return blnAdded

' Return exits before this label, so the label is reached only when an error is raised.
L1:
380:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmWebView.AddNewFileToList") ''debug
    End Function

    ''' <summary>
    ''' Loads the thumbnail size setting before asking for a file. ResetAll runs only when a file
    ''' was actually picked.
    ''' </summary>
    Private Sub cmdOpenPdf_Click(sender As Object, e As EventArgs) Handles cmdOpenPdf.Click
10:     On Error GoTo L0

20:     Dim strFile As String = Nothing

40:     Call LoadPageThumbnailSize()
50:     strFile = OpenFileFromDisk("PDF Files (*.pdf)|*.pdf")

60:     If strFile <> "" Then
70:         ResetAll()
80:         If OpenPdfFile(strFile) = True Then

90:         End If
100:    End If

110:    Exit Sub
L0:
120:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.cmdOpen_Click") ''debug

    End Sub
    ''' <summary>
    ''' originalPdfDoc is passed to the password-aware opener and read afterwards, so a True result
    ''' leaves the loaded document in that field. strLoadedPdfFile is recorded even when opening
    ''' fails.
    ''' </summary>
    Public Function OpenPdfFile(filePdf As String) As Boolean
10:     On Error GoTo L0

20:     Dim blnPdfOpened As Boolean = False

30:     blnPdfOpened = mPDF.TryPasswordProtectedPDF(originalPdfDoc, filePdf, OpenPassword, False)

40:     strLoadedPdfFile = filePdf

50:     If blnPdfOpened = True Then
            ' The original and working page counts both start at the loaded page count. The
            ' toolbar is then disabled and the progress bar shown while the worker runs.
            intOriginalTotalPages = originalPdfDoc.Pages.Count

60:         intTotalPdfPages = intOriginalTotalPages
            Call updatePagesCount()


80:         intCurrentPageNumber = 0

90:         tbMain.Enabled = False
100:        pb.Visible = True

110:        ShowExistingFilesfromPdf()
            ' The attachment list is read while the document is still open, and only then is the
            ' document closed and cleared before the worker starts.
            originalPdfDoc.Close()
150:        originalPdfDoc = Nothing
120:        BackgroundWorker1.RunWorkerAsync()
140:    End If


160:    Return blnPdfOpened
' On error the function returns the default value, False.
L0:
180:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.OpenPdfFile") ''debug

    End Function

    ''' <summary>
    ''' Reloads the file recorded in strLoadedPdfFile. originalPdfDoc must still be set here,
    ''' because its page count is read before it is closed.
    ''' </summary>
    Public Sub ReloadPdfFile()
10:     On Error GoTo L0

20:     If strLoadedPdfFile <> "" Then
            ' Reloading discards unsaved edits, so the change flag is cleared.
            blnChangesMadeToPdf = False
            intOriginalTotalPages = originalPdfDoc.Pages.Count

30:         intTotalPdfPages = intOriginalTotalPages
            ' The order matches OpenPdfFile, except that ResetAll runs after the document is
            ' closed and just before the worker starts.
            Call updatePagesCount()

50:         intCurrentPageNumber = 0

60:         tbMain.Enabled = False
70:         pb.Visible = True

80:         ShowExistingFilesfromPdf()
90:         originalPdfDoc.Close()
100:        originalPdfDoc = Nothing
110:        ResetAll()
120:        BackgroundWorker1.RunWorkerAsync()
130:    End If

140:    Exit Sub
' An error, such as originalPdfDoc being Nothing when its page count is read, goes to the handler,
' and no reload takes place.
L0:
150:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.ReloadPdfFile") ''debug

    End Sub


End Class
