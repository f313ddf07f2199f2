' Adds pages to the open PDF from other PDF files or from a web page, saves it as an unprotected
' PDF, a password-protected PDF or a multi-page TIFF, and relays progress from three background
' workers to the status bar. Page edits go into the shared originalPdfDoc at IndexToInsertStart,
' and the same position is then used to splice freshly rendered thumbnails into lvPages, whose
' images live in ilPages, so document order and list order stay in step. After an insert the list
' items are renumbered, captions are reloaded and blnChangesMadeToPdf is raised; each save command
' clears that flag. IndexToInsertStart and colNewFiles have to be filled before BackgroundWorker2
' is started, because its work method reads both.
Imports GemBox.Pdf
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Security

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Worker-side body of BackgroundWorker2: loads each path in colNewFiles, clones its pages into
    ''' originalPdfDoc and collects matching thumbnails, then swaps the whole lvPages item set at
    ''' once. Pages are cloned from last to first at one fixed index, which leaves them in source
    ''' order: inserting pages A, B, C at index 2 puts C at 2, then B at 2 (C moves to 3), then A at
    ''' 2, giving A, B, C at 2 to 4. Every file uses the same IndexToInsertStart, so with several
    ''' files each later file's pages end up ahead of the earlier file's pages, in both the document
    ''' and the list.
    ''' </summary>
    Private Sub InsertFilesToPdf(ByVal e As System.ComponentModel.DoWorkEventArgs)
10:     On Error GoTo PROC_ERR

20:     Dim pdfPageToInsert As PdfPage = Nothing
30:     Dim strFileToInsert As String = ""
40:     Dim pdfDocumentToInsert As PdfDocument = Nothing
50:     Dim MessageToDisplay As String = ""
60:     Dim intFilesProcessed As Integer = 0
70:     Dim TotalFilesProcessed As Integer = 0
80:     Dim strInsertFileName As String = ""

90:     Dim tmpLoadedFile As String = ""

        'get the total number of files to insert
100:    TotalFilesProcessed = colNewFiles.Count

        ' get the file name without path for the original file
        ' it's used in the progress bar to tell user which file is currently being converted
110:    tmpLoadedFile = mFileHandling.fncGetFileName(strLoadedPdfFile)

        'create a new collection to add the thumbnails info
        'this list then will be used to clear current collection and re add updated values
120:    Dim lstAllListViewItems As List(Of ListViewItem) = Nothing
130:    Dim oListViewItem As ListViewItem = Nothing
140:    Dim colNewPageList As List(Of ListViewItem) = Nothing

        'start a list with the current collection (if any)
        '===================================================
150:    colNewPageList = New List(Of ListViewItem)
160:    colNewPageList.AddRange(lvPages.Items.Cast(Of ListViewItem))

170:    lvPages.BeginUpdate()


        ' Reset to empty for every file before the load call; the same variable is then passed to
        ' ExtractAllPagesFromPdf so the thumbnail pass opens that file with whatever value it
        ' holds after loading. A file that fails to load is passed over and adds neither pages nor
        ' thumbnails.
        Dim filePdfPassword As String

180:    For Each strFileToInsert In colNewFiles


190:        intFilesProcessed = intFilesProcessed + 1

200:        If BackgroundWorker2.CancellationPending Then
210:            e.Cancel = True
220:            Exit For
            End If

            'update the progress bar and its text
            '==============================================================
            'build the text to display in the progress bar
240:        strInsertFileName = mFileHandling.fncGetFileName(strFileToInsert)

250:        MessageToDisplay = "Please Wait... Inserting pages of " & strInsertFileName & " file to " & tmpLoadedFile & " (" & intFilesProcessed & " of " & TotalFilesProcessed & ")"

            'report the progress with the text
260:        BackgroundWorker2.ReportProgress(intFilesProcessed, New mFileHandling.ControlWithText(MessageToDisplay, TotalFilesProcessed, False))

            'end update the progress bar and its text
            '==============================================================

280:        filePdfPassword = ""

            'start working .............................
            '===================================================================
            'load the file to insert
300:        If mPDF.TryPasswordProtectedPDF(pdfDocumentToInsert, strFileToInsert, filePdfPassword, False) Then

                'set the total pages
310:            Dim intNumberOfPages As Integer = pdfDocumentToInsert.Pages.Count

                'add clones to the original doc
320:            Dim i As Integer = 0
330:            For i = (pdfDocumentToInsert.Pages.Count - 1) To 0 Step -1
340:                pdfPageToInsert = pdfDocumentToInsert.Pages(i)
350:                originalPdfDoc.Pages.InsertClone(IndexToInsertStart, pdfPageToInsert)
360:            Next

                'collapse the file after inserting
370:            pdfDocumentToInsert.Close()
380:            pdfDocumentToInsert = Nothing

                'add the respective list view items to the current doc
390:            lstAllListViewItems = ExtractAllPagesFromPdf(strFileToInsert, filePdfPassword)

400:            If lstAllListViewItems IsNot Nothing Then
410:                If lstAllListViewItems.Count > 0 Then
                        'add this to the current collection
420:                    colNewPageList.InsertRange(IndexToInsertStart, lstAllListViewItems)
                        'collapse
430:                    lstAllListViewItems.Clear()
440:                    lstAllListViewItems = Nothing

450:                End If
460:            End If


470:        End If
490:    Next

        'clear the old collection
500:    lvPages.Items.Clear()

        'add the new collection
510:    lvPages.Items.AddRange(colNewPageList.ToArray)

520:    For Each oListViewItem In lvPages.Items
530:        oListViewItem.Text = oListViewItem.Index + 1
540:    Next

        ' Raised after the list swap even if the loop was cancelled part-way or no file loaded.
        ' The renumbering just above writes each item's one-based position as its text, so after
        ' three pages are inserted at index 0 the old first page reads 4.
        blnChangesMadeToPdf = True

550:    lvPages.EndUpdate()
        'collapse
560:    colNewPageList.Clear()
570:    colNewPageList = Nothing

        'load the pdf pages captions
580:    intTotalPdfPages = originalPdfDoc.Pages.Count
590:    ReloadPdfPagesCaptions()

600:    colNewFiles.Clear()
610:    colNewFiles = Nothing

' Keeps the success path from falling into the error handler below.
PROC_EXIT:
620:    Exit Sub
' Reached through On Error for any runtime error in the method; Erl() returns the last numeric
' line label passed, which is why the statements carry numbers, and the method then returns to its
' caller instead of throwing.
PROC_ERR:
630:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.InsertFilesToPdf")
    End Sub

    ''' <summary>
    ''' Renders the pages of a PDF, starting at page 1, as small images with SelectPdf, appends them
    ''' to ilPages and returns one ListViewItem per page keyed to its image; it does not touch
    ''' lvPages itself. Image indexes continue after the images already held: with 10 images present
    ''' and a 3-page file, the new images sit at indexes 10 to 12 with keys "11" to "13" and item
    ''' texts "p11" to "p13". A load failure yields an empty list, while a runtime error ends in the
    ''' handler and returns Nothing, which is why callers test both cases. blnLoaded is True only
    ''' after a full success.
    ''' </summary>
    Private Function ExtractAllPagesFromPdf(ByVal PdfFile As String, ByVal OpenPassword As String) As List(Of ListViewItem)
10:     On Error GoTo ProcErr

20:     blnLoaded = False

        'return values
150:    Dim colResults As List(Of ListViewItem) = New List(Of ListViewItem)

        'other variables
30:     Dim objSelectPdfDoc As New SelectPdf.PdfRasterizer
40:     Dim strErrorMessage As String = ""

        'load the file
50:     If mSelectPdf.TryPasswordProtectedPDF_selectPdf(objSelectPdfDoc, PdfFile, OpenPassword, strErrorMessage) = False Then
            'error message
60:         If strErrorMessage <> "" Then
                ' Shown only when the loader supplied text; either way nothing is rendered and the
                ' empty colResults goes back to the caller, which then inserts no thumbnails for
                ' this file.
                MsgBox(strErrorMessage, MsgBoxStyle.Information)
            End If
70:     Else

            'convert pdf pages to images
90:         objSelectPdfDoc.StartPageNumber = 1
100:        objSelectPdfDoc.EndPageNumber = 0
110:        objSelectPdfDoc.Resolution = 16
120:        objSelectPdfDoc.ColorSpace = 0
140:        Dim original_aImages() As System.Drawing.Image = objSelectPdfDoc.ConvertToImages

            'for keeping track of listview items
160:        Dim lstItem As ListViewItem = Nothing

            'vars
170:        Dim intPageIndex As Integer
180:        Dim intTotalExistingImages As Integer = 0
190:        intTotalExistingImages = ilPages.Images.Count

200:        ilPages.Images.AddRange(original_aImages)

            ' Each rendered image is matched to its slot in ilPages; the image key and the item's
            ' ImageKey and Name are all the one-based slot number turned into text, which is how a
            ' list item finds its thumbnail.
            Dim i As Integer
210:        For i = 0 To original_aImages.Count - 1
220:            intPageIndex = intTotalExistingImages + i
230:            ilPages.Images.SetKeyName(intPageIndex, intPageIndex + 1)

                'add page to the listview
240:            lstItem = New ListViewItem(New String() {"p" & intPageIndex + 1})
                'set item properties
250:            lstItem.ImageKey = intPageIndex + 1
                ' Name carries the same key, so items can also be found by key in lvPages.Items;
                ' callers later replace Text with the item's position, but Name and ImageKey keep
                ' the original slot number.
                lstItem.Name = intPageIndex + 1

                'add to collection
260:            colResults.Add(lstItem)

270:        Next

            'release objects
280:        For Each objImage As Image In original_aImages
290:            objImage = Nothing
300:        Next

            ' Done only after AddRange and SetKeyName above have taken the images into ilPages.
            mOutlookCode.ReleaseCOM(original_aImages, True)
            'collapse
310:        original_aImages = Nothing

320:        blnLoaded = True
        End If

        'clear class instance objects
330:    objSelectPdfDoc = Nothing

340:    Return colResults

PROC_EXIT:
350:    Exit Function
' Since Return colResults is never reached on this path, the function hands back Nothing after the
' error is reported.
ProcErr:
360:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.ExtractAllPagesFromPdf")
    End Function

    ''' <summary>
    ''' Menu entry for inserting a web page; all the work happens synchronously in InsertWebPages on
    ''' the UI thread.
    ''' </summary>
    Private Sub FromWebURLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromWebURLToolStripMenuItem.Click
        InsertWebPages()
    End Sub

    ''' <summary>
    ''' Inserts the PDF produced by frmInsertFromUrl at a position picked in that dialog, on the UI
    ''' thread without a worker, and only when a document with at least one page is open. The choice
    ''' maps to a zero-based index: first page gives 0, last page gives the page count so pages are
    ''' appended, current page gives intCurrentPageNumber (the dialog is handed that value plus
    ''' one), and a typed page such as "5" gives 4. Pages are cloned last to first at that index,
    ''' then thumbnails are spliced in at the same index, as in InsertFilesToPdf.
    ''' </summary>
    Private Sub InsertWebPages()
10:     On Error GoTo PROC_ERR

20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     If originalPdfDoc.Pages Is Nothing Then Exit Sub
40:     If originalPdfDoc.Pages.Count = 0 Then Exit Sub

        ' Called directly with Nothing for sender and e, so that handler must not depend on
        ' either; it runs before the dialog opens and before any page is cloned.
        cmdDoneInsert_Click(Nothing, Nothing)

        ' The dialog is given the page total and a one-based current page for its position
        ' options; its option buttons and cboPages are read back after it closes, so the form
        ' object is kept until the insert is done. A cboPages text that is not a number makes CInt
        ' fail and the error handler ends the insert before any page is cloned.
        Dim fInsertFromUrl As frmInsertFromUrl
50:     fInsertFromUrl = New frmInsertFromUrl
60:     fInsertFromUrl.intTotalPdfPages = intTotalPdfPages
70:     fInsertFromUrl.intCurrentPageNumber = intCurrentPageNumber + 1
80:     fInsertFromUrl.subIntializeSettings()

90:     If fInsertFromUrl.ShowDialog = Windows.Forms.DialogResult.OK Then
100:        Dim pdfDocumentToInsert As PdfDocument = Nothing
110:        Dim tmpWebPdf As String = fInsertFromUrl.pdfTempFile
            ' Assigned only when the dialog left a temp file path that exists; otherwise
            ' pdfDocumentToInsert stays Nothing and the whole insert block below is skipped.
            Dim strFileToInsert As String
120:        If tmpWebPdf <> "" Then
130:            If My.Computer.FileSystem.FileExists(tmpWebPdf) Then
140:                strFileToInsert = tmpWebPdf
                    ' The Boolean result is not used; success is judged by whether
                    ' pdfDocumentToInsert is set afterwards.
                    mPDF.TryPasswordProtectedPDF(pdfDocumentToInsert, strFileToInsert, "", False)
150:            End If
160:        End If
170:        If pdfDocumentToInsert IsNot Nothing Then

                'the pdf is good, so let's insert it into the current pdf doc

190:            Dim pdfPageToInsert As PdfPage = Nothing

                'get the start
200:            If fInsertFromUrl.optFirstPage.Checked Then
                    '======================================
                    '1=1; FIRST PAGE
                    '======================================
220:                IndexToInsertStart = 0

230:            ElseIf fInsertFromUrl.optLastPage.Checked Then
                    '======================================
                    '2=1; LAST PAGE
                    '======================================
250:                IndexToInsertStart = originalPdfDoc.Pages.Count

260:            ElseIf fInsertFromUrl.optCurrentPage.Checked Then
                    '======================================
                    '3=1; CURRENT PAGE
                    '======================================
280:                IndexToInsertStart = intCurrentPageNumber

290:            Else
                    '======================================
                    '4=1; GOTO PAGE
                    '======================================
310:                IndexToInsertStart = CInt(fInsertFromUrl.cboPages.Text) - 1

320:            End If

                'add clones to the original doc
340:            Dim i As Integer = 0
350:            For i = (pdfDocumentToInsert.Pages.Count - 1) To 0 Step -1
360:                pdfPageToInsert = pdfDocumentToInsert.Pages(i)
370:                originalPdfDoc.Pages.InsertClone(IndexToInsertStart, pdfPageToInsert)
380:            Next

390:            Dim tmpIndexWhereInsertEnds As Integer = (IndexToInsertStart + pdfDocumentToInsert.Pages.Count)

                'update the number of current pages in this pdf file
400:            intTotalPdfPages = originalPdfDoc.Pages.Count

                'collapse the file after inserting
410:            pdfDocumentToInsert.Close()
420:            pdfDocumentToInsert = Nothing

                'add the web page thumbnail/s to the list view
430:            Dim lstAllListViewItems As List(Of ListViewItem) = Nothing
440:            Dim oListViewItem As ListViewItem = Nothing
450:            Dim colNewPageList As List(Of ListViewItem) = Nothing

                'create a new collection to add the thumbnails info
                'this list then will be used to clear current collection and re add updated values
460:            colNewPageList = New List(Of ListViewItem)
                'start a list with the current collection (if any)
470:            colNewPageList.AddRange(lvPages.Items.Cast(Of ListViewItem))
480:            lvPages.BeginUpdate()

                'add the respective list view items to the current doc
490:            lstAllListViewItems = ExtractAllPagesFromPdf(tmpWebPdf, "")

500:            If lstAllListViewItems IsNot Nothing Then
510:                If lstAllListViewItems.Count > 0 Then
                        'add this to the current collection
520:                    colNewPageList.InsertRange(IndexToInsertStart, lstAllListViewItems)
                        'collapse
530:                    lstAllListViewItems.Clear()
540:                    lstAllListViewItems = Nothing

550:                End If
560:            End If

                'clear the old collection
570:            lvPages.Items.Clear()

                'add the new collection
580:            lvPages.Items.AddRange(colNewPageList.ToArray)

590:            For Each oListViewItem In lvPages.Items
600:                oListViewItem.Text = oListViewItem.Index + 1
610:            Next

                ' Set once the rebuilt list is in place; unlike InsertFilesToPdf, intTotalPdfPages
                ' was already refreshed right after cloning, before ReloadPdfPagesCaptions runs.
                blnChangesMadeToPdf = True
620:            lvPages.EndUpdate()
                'collapse
630:            colNewPageList.Clear()
640:            colNewPageList = Nothing

                'load the pdf pages captions
650:            ReloadPdfPagesCaptions()

660:        End If
670:    End If

PROC_EXIT:
680:    Exit Sub
' Any runtime error, including a failed page-number conversion, is reported here with its line
' label, and the insert stops wherever it had got to.
PROC_ERR:
690:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.InsertWebPages")
    End Sub

    ''' <summary>
    ''' Saves the open document as a PDF without encryption at a path chosen in SFD. The guards run
    ''' in order: a loaded document with pages, then the trial check. The suggested name is the
    ''' loaded file's base name plus ".pdf" and the dialog opens in the last folder used; Cancel or
    ''' an empty name ends the sub with nothing written. SaveUnlockedPdfFile traps its own errors,
    ''' so the folder is remembered and the flag cleared whether or not the file was written.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
10:     On Error GoTo PROC_ERR

20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     If originalPdfDoc.Pages Is Nothing Then Exit Sub
40:     If originalPdfDoc.Pages.Count = 0 Then Exit Sub
        ' Checked only after the document guards, so the license is consulted only when there is
        ' something to save.
        If mLicense.IsTrialOver() Then Exit Sub

50:     Dim strUnlockedPdfToSave As String = ""
60:     Dim blnSavePdf As Boolean = True

70:     SFD.FileName = mFileHandling.GetFileNameWithoutExtension(strLoadedPdfFile) & ".pdf"
80:     SFD.Filter = "PDF files (*.pdf)|*.pdf"
        'get the initial directory for SFD
90:     SFD.InitialDirectory = mSettings.objUISettings.OrganizePdf_SavedFolder

100:    If SFD.ShowDialog = Windows.Forms.DialogResult.OK Then
110:        If SFD.FileName <> "" Then
120:            strUnlockedPdfToSave = mFileHandling.EnsurePDFExtension(SFD.FileName)
130:        Else
140:            blnSavePdf = False
150:        End If
160:    Else
170:        blnSavePdf = False
180:    End If
190:    If blnSavePdf = False Then Exit Sub

        'save PDF File
200:    SaveUnlockedPdfFile(originalPdfDoc, strUnlockedPdfToSave, OpenPassword)

210:    mSettings.objUISettings.OrganizePdf_SavedFolder = mFileHandling.fncGetFolderPath(strUnlockedPdfToSave)

        ' Cleared here; the insert methods are the ones that set it back to True.
        blnChangesMadeToPdf = False

PROC_EXIT:
220:    Exit Sub
PROC_ERR:
230:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.cmdSaveAsUnlockedPDF_Click")
    End Sub

    ''' <summary>
    ''' Writes the document to outputPdf with any encryption taken off. The ByRef parameter has the
    ''' same name as the form's field, so inside this sub originalPdfDoc means the argument passed
    ''' in. Clearing SaveOptions.Encryption changes the document object itself, so later saves of
    ''' the same instance are unencrypted too unless encryption is set again. CloseInput and
    ''' CloseOutput are False so the save leaves the streams open and the document can keep being
    ''' edited and saved. The attachments panel is requested only when new attachments were added,
    ''' and the page count is refreshed only if the file now exists.
    ''' </summary>
    Public Sub SaveUnlockedPdfFile(ByRef originalPdfDoc As PdfDocument, ByVal outputPdf As String, ByVal OpenPassword As String)
10:     On Error GoTo PROC_ERR

20:     Dim objSaveOptions As New PdfSaveOptions
30:     objSaveOptions.CloseOutput = False
40:     objSaveOptions.CloseInput = False

        'remove the encryption, if any
50:     If originalPdfDoc.SaveOptions IsNot Nothing Then
60:         If originalPdfDoc.SaveOptions.Encryption IsNot Nothing Then
70:             originalPdfDoc.SaveOptions.Encryption = Nothing
80:         End If
90:     End If

        'show the attachments panel when opening the file
100:    If intNewAttachmentsCount > 0 Then
110:        originalPdfDoc.PageMode = PdfPageMode.UseAttachments
120:    End If

130:    originalPdfDoc.Save(outputPdf, objSaveOptions)

140:    If My.Computer.FileSystem.FileExists(outputPdf) Then
150:        updatePagesCount()
160:    End If

PROC_EXIT:
170:    Exit Sub
PROC_ERR:
180:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.SaveUnlockedPdfFile")
    End Sub

    ''' <summary>
    ''' Same path choice as the unprotected save, but the path goes to SaveLockedPdfFile, which asks
    ''' for security settings. If that dialog is cancelled or applying the settings fails, nothing
    ''' is written, yet control still returns here, so once a path was chosen the folder is
    ''' remembered and the dirty flag cleared.
    ''' </summary>
    Private Sub SaveAsLockedPDFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsLockedPDFToolStripMenuItem.Click
10:     On Error GoTo PROC_ERR

20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     If originalPdfDoc.Pages Is Nothing Then Exit Sub
40:     If originalPdfDoc.Pages.Count = 0 Then Exit Sub
        ' Same license gate as the other save commands.
        If mLicense.IsTrialOver() Then Exit Sub

50:     Dim strUnlockedPdfToSave As String = ""
60:     Dim blnSavePdf As Boolean = True
70:     SFD.FileName = mFileHandling.GetFileNameWithoutExtension(strLoadedPdfFile) & ".pdf"
80:     SFD.Filter = "PDF files (*.pdf)|*.pdf"
        'get the initial directory for SFD
90:     SFD.InitialDirectory = mSettings.objUISettings.OrganizePdf_SavedFolder
100:    If SFD.ShowDialog = Windows.Forms.DialogResult.OK Then
110:        If SFD.FileName <> "" Then
120:            strUnlockedPdfToSave = mFileHandling.EnsurePDFExtension(SFD.FileName)
130:        Else
140:            blnSavePdf = False
150:        End If
160:    Else
170:        blnSavePdf = False
180:    End If
190:    If blnSavePdf = False Then Exit Sub

        'save PDF File
200:    SaveLockedPdfFile(strUnlockedPdfToSave, OpenPassword)

210:    mSettings.objUISettings.OrganizePdf_SavedFolder = mFileHandling.fncGetFolderPath(strUnlockedPdfToSave)

        blnChangesMadeToPdf = False


PROC_EXIT:
220:    Exit Sub
PROC_ERR:
230:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.cmdSaveAsLockedPDF_Click")
    End Sub

    ''' <summary>
    ''' Asks for security settings in frmSecurity, applies them to the form's originalPdfDoc and
    ''' saves to outputPdf. The dialog is seeded with a new cSecurity, replaced by the global
    ''' default template when its trimmed name is a key in the template list: a setting of " Archive
    ''' " is looked up as "Archive", and a name that is not found keeps the blank object. Nothing is
    ''' saved on Cancel or when ApplyPasswordToPdf returns False. Unlike the unprotected save, Save
    ''' is called with default options here.
    ''' </summary>
    Public Sub SaveLockedPdfFile(ByVal outputPdf As String, Optional ByRef OpenPassword As String = "")
10:     On Error GoTo PROC_ERR

20:     Dim fSecurity As New frmSecurity
30:     fSecurity.TemplateNameToEdit = ""
40:     fSecurity.blnSettingsMode = False
50:     Dim objPdfSecurity As New cSecurity

        'load the default security template, if any
60:     If Trim(mGlobal.objGlobalSettings.DefaultTemplateSecurity) <> "" Then
70:         If mGlobal.objGlobalSettings.Securitys.dicList.ContainsKey(Trim(mGlobal.objGlobalSettings.DefaultTemplateSecurity)) Then
80:             objPdfSecurity = mGlobal.objGlobalSettings.Securitys.dicList(Trim(mGlobal.objGlobalSettings.DefaultTemplateSecurity))
90:         End If
100:    End If

110:    fSecurity.tmpPDFSecurity = objPdfSecurity
120:    If fSecurity.ShowDialog = Windows.Forms.DialogResult.OK Then
130:        objPdfSecurity = fSecurity.tmpPDFSecurity

            'apply the security settings and save
150:        If mPDF.ApplyPasswordToPdf(originalPdfDoc, objPdfSecurity) Then

                'show the attachments panel when opening the file
190:            If intNewAttachmentsCount > 0 Then
200:                originalPdfDoc.PageMode = PdfPageMode.UseAttachments
210:            End If

220:            originalPdfDoc.Save(outputPdf)
230:        End If

240:        fSecurity.Close()
250:    End If

260:    fSecurity = Nothing

PROC_EXIT:
270:    Exit Sub
PROC_ERR:
280:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.SaveLockedPdfFile")
    End Sub

    ''' <summary>
    ''' Exports the open document as one multi-page TIFF; the path dialog works as in the PDF saves
    ''' but with a ".tiff" name and filter, and EnsureFileFExtension is passed ".tiff" for the
    ''' chosen name. The dirty flag is cleared after this export as well, even though no PDF is
    ''' written.
    ''' </summary>
    Private Sub SaveAsMultiPageTIFFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsMultiPageTIFFToolStripMenuItem.Click
10:     On Error GoTo PROC_ERR

20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     If originalPdfDoc.Pages Is Nothing Then Exit Sub
40:     If originalPdfDoc.Pages.Count = 0 Then Exit Sub
        ' Same license gate as the PDF saves.
        If mLicense.IsTrialOver() Then Exit Sub

50:     Dim strOutputTiffToSave As String = ""
60:     Dim blnSavePdf As Boolean = True


70:     SFD.FileName = mFileHandling.GetFileNameWithoutExtension(strLoadedPdfFile) & ".tiff"
80:     SFD.Filter = "TIFF files (*.tiff)|*.tiff"
        'get the initial directory for SFD
90:     SFD.InitialDirectory = mSettings.objUISettings.OrganizePdf_SavedFolder
100:    If SFD.ShowDialog = Windows.Forms.DialogResult.OK Then
110:        If SFD.FileName <> "" Then
120:            strOutputTiffToSave = mFileHandling.EnsureFileFExtension(SFD.FileName, ".tiff")
130:        Else
140:            blnSavePdf = False
150:        End If
160:    Else
170:        blnSavePdf = False
180:    End If
190:    If blnSavePdf = False Then Exit Sub

        'save TIFF file
200:    SavePdfAsMultiPageTIFF(strOutputTiffToSave)

210:    mSettings.objUISettings.OrganizePdf_SavedFolder = mFileHandling.fncGetFolderPath(strOutputTiffToSave)

        blnChangesMadeToPdf = False

PROC_EXIT:
220:    Exit Sub
PROC_ERR:
230:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.cmdSaveAsMultiPageTIFF_Click")
    End Sub

    ''' <summary>
    ''' Renders the pages of originalPdfDoc into a single TIFF through GemBox image saving;
    ''' PageCount set to the document's page count makes each page a frame of the one file. LZW
    ''' keeps the frames lossless, and at 200 DPI an A4 page of 8.27 by 11.69 inches comes out at
    ''' about 1654 by 2338 pixels. Errors go to the handler, so after a failed export the caller
    ''' carries on as after a success.
    ''' </summary>
    Public Sub SavePdfAsMultiPageTIFF(ByVal outputTiff As String)
10:     On Error GoTo ProcErr

20:     Dim tiff As ImageSaveOptions = New ImageSaveOptions(ImageSaveFormat.Tiff)
30:     tiff.PageCount = originalPdfDoc.Pages.Count
40:     tiff.TiffCompression = TiffCompression.Lzw
50:     tiff.DpiX = 200
60:     tiff.DpiY = 200

70:     originalPdfDoc.Save(outputTiff, tiff)

PROC_EXIT:
80:     Exit Sub
ProcErr:
90:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.SavePdfAsMultiPageTIFF")
    End Sub

    ''' <summary>
    ''' Runs ShowPages off the UI thread with the DoWork arguments passed on; its progress arrives
    ''' in BackgroundWorker1_ProgressChanged and its end in BackgroundWorker1_RunWorkerCompleted.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo PROC_ERR

20:     ShowPages(e)

PROC_EXIT:
30:     Exit Sub
PROC_ERR:
40:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.BackgroundWorker1_DoWork")
    End Sub


    ''' <summary>
    ''' Updates the status bar from BackgroundWorker1 reports that carry a ProgressDialogUpdate;
    ''' other user states are ignored. Maximum is set before Value because a ProgressBar rejects a
    ''' Value above its current Maximum. The label gets the report text plus a rounded percentage:
    ''' step 3 of 12 shows " (25 %)".
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
10:     On Error GoTo PROC_ERR
        Dim progress As mFileHandling.ProgressDialogUpdate

20:     If TypeOf e.UserState Is mFileHandling.ProgressDialogUpdate Then
30:         progress = CType(e.UserState, mFileHandling.ProgressDialogUpdate)
            'update the status bar
50:         pb.Maximum = progress.Maximum
60:         pb.Value = e.ProgressPercentage

80:         lblFile.Text = progress.Text & " (" & CInt(pb.Value / pb.Maximum * 100) & " %)"
100:    End If

PROC_EXIT:
110:    Exit Sub
PROC_ERR:
120:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.BackgroundWorker1_ProgressChanged")
    End Sub

    ''' <summary>
    ''' Runs on the UI thread once BackgroundWorker1 ends, whether it finished, was cancelled or
    ''' failed: the toolbar is usable again, the progress bar is hidden and the page count
    ''' refreshed.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
10:     On Error GoTo PROC_ERR


        tbMain.Enabled = True
30:     pb.Visible = False
        updatePagesCount()

PROC_EXIT:
50:     Exit Sub
PROC_ERR:
60:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.BackgroundWorker1_ProgressChanged")
    End Sub

    ''' <summary>
    ''' Only applies the stored UI settings when the form loads.
    ''' </summary>
    Private Sub frmEditPdf_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo PROC_ERR

20:     IntializeUiSettings()

PROC_EXIT:
50:     Exit Sub
PROC_ERR:
60:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.frmEditPdf_Load")
    End Sub

    ''' <summary>
    ''' Worker body for inserting files; InsertFilesToPdf reads colNewFiles and IndexToInsertStart,
    ''' and after a run that reaches its end it sets colNewFiles to Nothing, so each run needs a
    ''' fresh collection. Errors are trapped inside InsertFilesToPdf, which is why this handler has
    ''' no handler of its own.
    ''' </summary>
    Private Sub BackgroundWorker2_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        InsertFilesToPdf(e)
    End Sub

    ''' <summary>
    ''' Hides the progress bar and refreshes the page count after the file insert; unlike
    ''' BackgroundWorker1's completion handler it does not touch tbMain.
    ''' </summary>
    Private Sub BackgroundWorker2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker2.RunWorkerCompleted
10:     On Error GoTo PROC_ERR


        'hide progress bar
30:     pb.Visible = False

        'update the pages count
        updatePagesCount()
PROC_EXIT:
50:     Exit Sub
PROC_ERR:
60:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.BackgroundWorker2_ProgressChanged")
    End Sub

    ''' <summary>
    ''' Moves the bar only for reports whose ControlWithText has InnerProgressBar False, which is
    ''' what InsertFilesToPdf sends for each file; the value is the file counter and the maximum the
    ''' file total, so the second of four files reads " (50 %)".
    ''' </summary>
    Private Sub BackgroundWorker2_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker2.ProgressChanged
10:     On Error GoTo PROC_ERR

        Dim progress As mFileHandling.ControlWithText

20:     If TypeOf e.UserState Is mFileHandling.ControlWithText Then
30:         progress = CType(e.UserState, mFileHandling.ControlWithText)

            'if showing inner progressbar then outer progressbar
            'is off, so this shouldn't not execute
40:         If progress.InnerProgressBar = False Then
                'only show statustext if not innerprogressbar
                'update the status bar
50:             pb.Maximum = progress.Maximum
60:             pb.Value = e.ProgressPercentage

80:             lblFile.Text = progress.Text & " (" & CInt(pb.Value / pb.Maximum * 100) & " %)"
90:         End If
100:    End If

PROC_EXIT:
110:    Exit Sub
PROC_ERR:
120:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.BackgroundWorker2_ProgressChanged")
    End Sub

    ''' <summary>
    ''' Worker body for the single-file insert; InsertFileToPdf receives the DoWork arguments
    ''' unchanged.
    ''' </summary>
    Private Sub BackgroundWorker3_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker3.DoWork
        InsertFileToPdf(e)
    End Sub

    ''' <summary>
    ''' After the single-file insert, hides the progress bar, refreshes the page count and shuts the
    ''' fInsertPages form if one is open: its image list is emptied before Close, and the field is
    ''' set to Nothing so it no longer refers to the closed form.
    ''' </summary>
    Private Sub BackgroundWorker3_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker3.RunWorkerCompleted
10:     On Error GoTo PROC_ERR

        'hide progress bar
20:     pb.Visible = False

        'redraw pictureboxes
        updatePagesCount()

40:     If Not fInsertPages Is Nothing Then

80:         fInsertPages.ilPages.Images.Clear()
90:         fInsertPages.Close()
100:        fInsertPages = Nothing
110:    End If

PROC_EXIT:
120:    Exit Sub
PROC_ERR:
130:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.BackgroundWorker3_ProgressChanged")
    End Sub

    ''' <summary>
    ''' Same rule as BackgroundWorker2's handler: only ControlWithText reports without the inner bar
    ''' move pb and lblFile, other states are ignored, and the percentage is Value over Maximum
    ''' rounded by CInt.
    ''' </summary>
    Private Sub BackgroundWorker3_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker3.ProgressChanged
10:     On Error GoTo PROC_ERR

        Dim progress As mFileHandling.ControlWithText

20:     If TypeOf e.UserState Is mFileHandling.ControlWithText Then
30:         progress = CType(e.UserState, mFileHandling.ControlWithText)

            'if showing inner progressbar then outer progressbar
            'is off, so this shouldn't not execute
40:         If progress.InnerProgressBar = False Then
                'only show statustext if not innerprogressbar
                'update the status bar
50:             pb.Maximum = progress.Maximum
60:             pb.Value = e.ProgressPercentage

70:             lblFile.Text = progress.Text & " (" & CInt(pb.Value / pb.Maximum * 100) & " %)"
90:         End If

100:    End If

PROC_EXIT:
110:    Exit Sub
PROC_ERR:
120:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.BackgroundWorker3_ProgressChanged")
    End Sub


End Class
