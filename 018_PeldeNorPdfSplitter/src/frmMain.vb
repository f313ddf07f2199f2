' Loads a PDF with more than one page and shows one list row per page with a small thumbnail. The
' user ticks the pages where each new file should start, and every resulting page range is written
' out as its own PDF. cmdOpen_Click loads the document with GemBox.Pdf through OpenPdfFile, which
' also reads bookmarks into dicBookmarks, then starts BackgroundWorker1, whose DoWork calls
' ShowPages to build the rows and rasterize thumbnails with SelectPdf in 300-page batches via
' LoadPagesInBatch. Ticks come either from a fixed page interval or from bookmarked pages, and
' updateSplitList reapplies them when the mode changes; blnLoaded and blnBulkChecking keep
' ListView1_ItemChecked from restyling rows during those bulk passes. cmdSplitPDFs_Click turns the
' ticks into cSplitPages ranges, asks for naming settings and copies each range into a new
' document, while objUISettings carries size, mode, interval, folder and naming choice between
' sessions.
Imports SelectPdf
Imports GemBox.Pdf

Public Class frmMain
    ''' <summary>
    ''' One output file's page span as 1-based inclusive page numbers, built in cmdSplitPDFs_Click;
    ''' a span of 4 to 7 yields a four-page file.
    ''' </summary>
    Public Class cSplitPages
        Public StartingPage As Integer
        Public EndingPage As Integer
    End Class
    ''' <summary>
    ''' False until ShowPages finishes its batch loop and again after DisposeAllObjects; while
    ''' false, ListView1_ItemChecked ignores ticks so the rows ShowPages styles keep their look, and
    ''' updateSplitList leaves the caption alone.
    ''' </summary>
    Private blnLoaded As Boolean = False
    ''' <summary>
    ''' True while updateSplitList re-ticks rows and styles each one itself, so the per-item check
    ''' handler does not restyle them a second time.
    ''' </summary>
    Private blnBulkChecking As Boolean = False
#Region " Initialisation "

    ''' <summary>
    ''' Path of the loaded file; ShowPages and LoadPagesInBatch open it again through SelectPdf for
    ''' thumbnails, separately from the GemBox document.
    ''' </summary>
    Private PdfFile As String = ""
    ''' <summary>
    ''' Passed to LoadPdfFile when opening and to the first SelectPdf password attempt in ShowPages.
    ''' </summary>
    Private CorrectPassword As String = ""
    ''' <summary>
    ''' Page count of docOriginalPdf; bounds the row loop and the thumbnail batches, and marks the
    ''' final range when splitting.
    ''' </summary>
    Private TotalPages As Integer = 0
    ''' <summary>
    ''' Open GemBox document that output pages are cloned from and single pages are viewed from; it
    ''' stays open until DisposeAllObjects closes it.
    ''' </summary>
    Private docOriginalPdf As GemBox.Pdf.PdfDocument = Nothing
    ''' <summary>
    ''' Bookmark titles keyed by 1-based page number, at most one title per page; rebuilt by
    ''' ReadBookmarks.
    ''' </summary>
    Private dicBookmarks As New Dictionary(Of Integer, String)
    ''' <summary>
    ''' When true, ReadBookmarks skips child bookmarks; changed only from the bookmarks dialog in
    ''' cboSeeBookmarks_Click.
    ''' </summary>
    Private blnSplitByBookmarksFirstLevelOnly As Boolean = False

#End Region

#Region " Top Menu Click "

    ''' <summary>
    ''' Replaces whatever is loaded with a newly chosen file. A file of one page is rejected and the
    ''' form reset; otherwise thumbnail generation starts on the worker, and Split stays disabled
    ''' until BackgroundWorker1_RunWorkerCompleted.
    ''' </summary>
    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
        On Error GoTo L0

        Dim NewPdfFile As String = Nothing
        Dim InitialPageCount As Integer = 0

        NewPdfFile = OpenFileFromDisk("PDF Files (*.pdf)|*.pdf")
        If NewPdfFile <> "" Then
            'Clear out all previous settings

            DisposeAllObjects()

            If OpenPdfFile(NewPdfFile, InitialPageCount) = True Then
                'Exit without doing anything if Pdf page count less than 2 pages
                If InitialPageCount <= 1 Then
                    DisplayMessageInfo("PDF file should contain more than 1 page for split feature to work.")

                    ' Undo the state OpenPdfFile set up so no half-loaded document is left behind.
                    docOriginalPdf.Close()
                    docOriginalPdf = Nothing
                    TotalPages = 0

                    lvPages.Tag = ""

                    lvPages.Items.Clear()
                    PdfFile = ""
                    lblTitle.Text = "Click 'Open PDF' to choose a PDF file from your computer to continue"
                Else
                    cmdSplitPDFs.Enabled = False
                    tlpProgress.Visible = True
                    ' Index 0 of ilPages holds the placeholder keyed "empty" that every row starts
                    ' with; it must be added after DisposeAllObjects cleared the list and before
                    ' the worker runs, because LoadPagesInBatch names thumbnails from index 1
                    ' onward.
                    ilPages.Images.Add("empty", ilPagesDefault.Images(0))
                    BackgroundWorker1.RunWorkerAsync()
                End If
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.cmdOpen_Click")
    End Sub

    ''' <summary>
    ''' Shows the open dialog in the last-used folder and returns the chosen path, or an empty
    ''' string when cancelled; on success the file's folder becomes the remembered folder and is
    ''' saved at once.
    ''' </summary>
    Public Function OpenFileFromDisk(strFilter As String) As String
        On Error GoTo L0

        Dim ReturnFile As String = ""

        If My.Computer.FileSystem.DirectoryExists(objUISettings.PdfSplitter_FolderLocation) = True Then
            OFD.InitialDirectory = objUISettings.PdfSplitter_FolderLocation
        End If

        OFD.Filter = strFilter
        OFD.FileName = ""

        If OFD.ShowDialog() = DialogResult.OK Then
            ReturnFile = OFD.FileName

            Dim FirstFilePath As String = ""
            ' Count here counts the path's characters, so this only checks that a path came back.
            If ReturnFile.Count > 0 Then
                FirstFilePath = ReturnFile

                If My.Computer.FileSystem.FileExists(FirstFilePath) = True Then
                    objUISettings.PdfSplitter_FolderLocation = fncGetFolderPath(FirstFilePath)
                    objUISettings.SaveUIPdfSplitter()
                End If
            End If
        End If

        Return ReturnFile
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.OpenFileFromDisk")
    End Function

    ''' <summary>
    ''' Returns True when LoadPdfFile gives back a document; PageCount is passed ByRef so the caller
    ''' can reject one-page files before starting the worker.
    ''' </summary>
    Public Function OpenPdfFile(ByVal filePdf As String, ByRef PageCount As Integer) As Boolean
        On Error GoTo L0

        Dim blnOpenSuccess As Boolean = False

        docOriginalPdf = LoadPdfFile(filePdf, CorrectPassword, True)
        If Not docOriginalPdf Is Nothing Then
            PageCount = docOriginalPdf.Pages.Count
            TotalPages = PageCount

            blnOpenSuccess = True

            ' Bookmarks are read only after docOriginalPdf is set, because ReadBookmarks maps
            ' outline destinations onto this document's pages.
            ReadBookmarks()

            ' The path is kept in lvPages.Tag too; cmdSplitPDFs_Click takes the default output
            ' name from it.
            lvPages.Tag = filePdf

            PdfFile = filePdf

            lblTitle.Text = fncGetFileName(PdfFile) & " (" & TotalPages & " Pages)"
        End If

        Return blnOpenSuccess
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.OpenPdfFile")
    End Function

    ''' <summary>
    ''' Rebuilds dicBookmarks from the outline tree: each top-level bookmark and, unless
    ''' first-level-only is set, each of its direct children is recorded against the page it points
    ''' to. Deeper levels are not read here, and a bookmark whose destination is not a page of this
    ''' document is skipped along with its children.
    ''' </summary>
    Private Sub ReadBookmarks()
        On Error GoTo L0

        dicBookmarks = New Dictionary(Of Integer, String)

        ' Maps each page object to its 0-based position so a destination page can be turned into a
        ' page number; in a 3-page file the pages map to 0, 1 and 2.
        Dim dicPages As Dictionary(Of GemBox.Pdf.PdfPage, Integer) = docOriginalPdf.Pages.Select(Function(page, index) New With {.page = page, .index = index}).ToDictionary(Function(item) item.page, Function(item) item.index)

        Dim objRootOutlines As PdfOutlineCollection = docOriginalPdf.Outlines
        Dim intCurrPageIndex As Integer = 0

        If objRootOutlines.Count > 0 Then
            For intLoop As Integer = 0 To objRootOutlines.Count - 1
                Dim currOutline As PdfOutline = objRootOutlines(intLoop)

                If dicPages.ContainsKey(currOutline.Destination.Page) Then
                    intCurrPageIndex = dicPages(currOutline.Destination.Page)

                    ' A later bookmark on the same page replaces an earlier one, so the page keeps
                    ' the last title seen; keys are the index plus one, so index 4 is stored under
                    ' page 5.
                    If dicBookmarks.ContainsKey(intCurrPageIndex + 1) = True Then
                        dicBookmarks.Remove(intCurrPageIndex + 1)
                    End If

                    dicBookmarks.Add(intCurrPageIndex + 1, currOutline.Title)

                    If blnSplitByBookmarksFirstLevelOnly = False Then
                        If currOutline.Outlines.Count > 0 Then
                            ' Children are added after their parent, so a child pointing at the
                            ' parent's own page replaces the parent's title.
                            For Each objChildBookmark As PdfOutline In currOutline.Outlines
                                If dicPages.ContainsKey(objChildBookmark.Destination.Page) Then
                                    Dim intCurrChildPageIndex As Integer = dicPages(objChildBookmark.Destination.Page)

                                    If dicBookmarks.ContainsKey(intCurrChildPageIndex + 1) = True Then
                                        dicBookmarks.Remove(intCurrChildPageIndex + 1)
                                    End If

                                    dicBookmarks.Add(intCurrChildPageIndex + 1, objChildBookmark.Title)
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.ReadBookmarks")
    End Sub

    ''' <summary>
    ''' Runs on BackgroundWorker1. Builds one row per page with its bookmark text and initial split
    ''' ticks and adds them all at once. Then it rasterizes thumbnails in batches of 300 pages,
    ''' reporting progress before each batch and checking for cancellation between batches, and sets
    ''' blnLoaded once the batch loop ends.
    ''' </summary>
    Private Sub ShowPages(ByRef e As System.ComponentModel.DoWorkEventArgs)
        On Error GoTo L0

        Dim rasterizer As New SelectPdf.PdfRasterizer
        Dim intStartPage As Integer = 1
        Dim intEndPage As Integer = 0

        ' Maximum is set from each report in BackgroundWorker1_ProgressChanged.
        pb.Maximum = 0
        pb.Value = 0
        tlpProgress.Visible = True
        lblWarning.Visible = True

        Dim lvItem As ListViewItem = Nothing
        Dim lvSub As ListViewItem.ListViewSubItem = Nothing
        Dim strBookmark As String = ""
        Dim ListItem As New List(Of ListViewItem)

        For intLoop As Integer = 1 To TotalPages
            strBookmark = ""

            If dicBookmarks.ContainsKey(intLoop) = True Then
                strBookmark = dicBookmarks(intLoop)
            End If

            ' Columns are page number, hint text and bookmark; cmdSplitPDFs_Click reads the page
            ' number back from column 0.
            lvItem = New ListViewItem(New String() {intLoop, "Tick the check box to mark splitting of new file" & vbNewLine & "(Right-click to edit the bookmark/custom name)", strBookmark})
            lvItem.ImageKey = "empty"
            ' Name holds the page number so a row can be found with Items(CStr(page)) when
            ' splitting.
            lvItem.Name = intLoop
            ' Turned off so colors and fonts apply per column instead of following the row's
            ' style.
            lvItem.UseItemStyleForSubItems = False

            lvSub = lvItem.SubItems(1)
            lvSub.ForeColor = Color.Gray

            lvSub = lvItem.SubItems(2)
            lvSub.ForeColor = Color.Gray

            ' In bookmark mode every bookmarked page is pre-ticked as the start of a new file.
            If optPageBookmarks.Checked = True Then
                If dicBookmarks.ContainsKey(intLoop) = True Then
                    lvSub = lvItem.SubItems(1)
                    lvSub.Text = "New file will start here" & vbNewLine & "(Right-click to edit the bookmark/custom name)"
                    lvSub.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    lvSub.BackColor = Color.LightBlue
                    lvSub.ForeColor = Color.Red

                    lvSub = lvItem.SubItems(2)
                    lvSub.BackColor = Color.LightBlue

                    lvItem.Checked = True
                End If
            End If

            ListItem.Add(lvItem)
        Next

        ' With no bookmarks the bookmark mode has nothing to split on, so the form falls back to
        ' interval mode and disables that option.
        If dicBookmarks.Count = 0 Then
            optPageRanges.Checked = True
            optPageBookmarks.Enabled = False
        End If

        If optPageRanges.Checked = True Then
            ' Ticks every Nth row starting from page 1: with 10 pages and an interval of 3,
            ' indices 0, 3, 6 and 9 are ticked, giving files of pages 1-3, 4-6, 7-9 and 10. An
            ' interval of zero ticks nothing.
            Dim intSplitEvery As Integer = CInt(tbSplit.Text)

            If intSplitEvery > 0 Then
                For intLoop As Integer = 0 To TotalPages - 1 Step intSplitEvery
                    lvItem = ListItem(intLoop)

                    lvSub = lvItem.SubItems(1)
                    lvSub.Text = "New file will start here" & vbNewLine & "(Right-click to edit the bookmark/custom name)"
                    lvSub.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    lvSub.BackColor = Color.LightBlue
                    lvSub.ForeColor = Color.Red

                    lvSub = lvItem.SubItems(2)
                    lvSub.BackColor = Color.LightBlue

                    lvItem.Checked = True
                Next
            End If
        End If
        ' All rows must be in the list before any batch loads, because LoadPagesInBatch reaches
        ' rows by position.
        lvPages.Items.AddRange(ListItem.ToArray)
        ListItem.Clear()
        ListItem = Nothing

        ' If the password attempt fails the worker ends here with rows but only placeholder
        ' images, and blnLoaded stays False.
        If TryPasswordProtectedPDF_selectPdf(rasterizer, PdfFile, CorrectPassword, "") = False Then
            Exit Sub
        End If

        ' Splits rasterizing into 300-page chunks: 650 pages gives 650/300 = 2.17, rounded up to 3
        ' loops of 300, 300 and 50 pages covering 1-300, 301-600 and 601-650.
        Dim NumOfPages As Decimal = TotalPages / 300
        Dim NumOfLoops As Integer = Math.Ceiling(NumOfPages)

        Dim intCurrProgress As Integer = 0
        Dim intCurrentChunk As Integer = 0
        Dim blnCancel As Boolean = False
        Dim strMsg As String = ""

        For intLoop As Integer = 1 To NumOfLoops
            'Allow user to cancel task
            If BackgroundWorker1.CancellationPending = True Then
                e.Cancel = True
                blnCancel = True
                Exit For
            End If

            If NumOfLoops = 1 Then
                intCurrentChunk = TotalPages
            Else
                If intLoop = NumOfLoops Then
                    intCurrentChunk = TotalPages - (300 * (intLoop - 1))
                Else
                    intCurrentChunk = 300
                End If
            End If

            ' Progress is reported before the batch is rasterized, as the page count reached once
            ' it finishes.
            strMsg = "Please Wait... Generating Thumbnail Pages : " & intCurrProgress + intCurrentChunk & " of " & TotalPages
            BackgroundWorker1.ReportProgress(intCurrProgress + intCurrentChunk, New ProgressDialogUpdate(strMsg, TotalPages))

            intStartPage = intEndPage + 1
            intEndPage = intEndPage + intCurrentChunk

            ' LoadPagesInBatch advances intCurrProgress through ByRef; a True result means the
            ' file could not be opened for rasterizing, so the remaining batches are skipped.
            If LoadPagesInBatch(rasterizer, intStartPage, intEndPage, intCurrProgress) = True Then
                Exit For
            End If
        Next

        lblWarning.Text = ""

        blnLoaded = True

        rasterizer = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.ShowPages")
    End Sub

    ''' <summary>
    ''' Rasterizes pages StartPage to EndPage (1-based, inclusive) at resolution 18 and attaches
    ''' each image to its row. intImageKey counts the thumbnails loaded so far and doubles as the
    ''' 0-based row index of the next page; it is advanced ByRef so the next batch carries on from
    ''' there. Returns True only when the password retry fails.
    ''' </summary>
    Private Function LoadPagesInBatch(ByRef rasterizer As PdfRasterizer, ByVal StartPage As Integer, ByVal EndPage As Integer, ByRef intImageKey As Integer) As Boolean
        On Error GoTo L4

        Dim blnSkipPassword As Boolean = False
        Dim images As Image() = Nothing

        rasterizer.StartPageNumber = StartPage
        rasterizer.EndPageNumber = EndPage

        rasterizer.Resolution = 18
        rasterizer.ImagesFormat = PDF_PAGE_FORMAT
        rasterizer.ColorSpace = PdfRasterizerColorSpace.Default

        ' Conversion errors are held instead of jumping to the handler so the password case below
        ' can be detected; on any other error images stays Nothing and this batch attaches no
        ' thumbnails.
        On Error Resume Next
        images = rasterizer.ConvertToImages()

        If Err.Number = 5 Then
            'Occurs for password protected pdfs
            'Although this error is already caught earlier during Read PDF File, 
            'there may be PDFs which are marked as need password but don't
            'come up with the error during Open file, nevertheless is still
            'protected by Open Password. Hence, process will exit here.

            Err.Clear()
            On Error GoTo L4

            ' The retry uses a fresh rasterizer, which replaces the caller's through ByRef, so
            ' later batches use it too.
            rasterizer = New PdfRasterizer

            ' Retries with empty passwords; on failure the function returns True and ShowPages
            ' stops loading further batches.
            If TryPasswordProtectedPDF_selectPdf(rasterizer, Me.PdfFile, "", "") = False Then
                blnSkipPassword = True
                GoTo Exit_Sub
            End If
            On Error GoTo L4

            rasterizer.StartPageNumber = StartPage
            rasterizer.EndPageNumber = EndPage

            rasterizer.Resolution = 18
            rasterizer.ImagesFormat = PDF_PAGE_FORMAT
            rasterizer.ColorSpace = PdfRasterizerColorSpace.Default

            images = rasterizer.ConvertToImages()
        End If

        If images IsNot Nothing Then
            On Error GoTo L4
            ' Images are appended after the placeholder and any earlier batches, so the nth image
            ' added overall lands at index n.
            ilPages.Images.AddRange(images)

            For Each img As Image In images
                ' Each image is keyed by its 1-based page number and that key is set on the
                ' matching row: with 300 already loaded, the next image is index 301, keyed "301",
                ' and goes to row index 300, which is page 301.
                ilPages.Images.SetKeyName(intImageKey + 1, intImageKey + 1)
                lvPages.Items(intImageKey).ImageKey = intImageKey + 1
                intImageKey = intImageKey + 1
            Next

            If images IsNot Nothing Then
                If images.Length > 0 Then
                    For Each img As Image In images
                        img = Nothing
                    Next
                End If

                ReleaseCOM(images, True)
                images = Nothing
            End If
        End If

Exit_Sub:
        Return blnSkipPassword
L4:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.LoadPagesInBatch")
    End Function

    ''' <summary>
    ''' Restyles a row when the user ticks or unticks it and refreshes the Split caption; it does
    ''' nothing before loading finishes or while updateSplitList is working.
    ''' </summary>
    Private Sub ListView1_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvPages.ItemChecked
        On Error GoTo L0

        If blnLoaded = False Then
            Exit Sub
        End If

        If blnBulkChecking = True Then
            Exit Sub
        End If

        If e.Item.Checked = True Then
            Dim lvSub As ListViewItem.ListViewSubItem = Nothing
            lvSub = e.Item.SubItems(1)
            lvSub.Text = "New file will start here" & vbNewLine & "(Right-click to edit the bookmark/custom name)"
            lvSub.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            lvSub.BackColor = Color.LightBlue
            lvSub.ForeColor = Color.Red

            lvSub = e.Item.SubItems(2)
            lvSub.BackColor = Color.LightBlue
        Else
            e.Item.UseItemStyleForSubItems = False
            e.Item.SubItems(1).ForeColor = Color.Gray
            e.Item.BackColor = SystemColors.AppWorkspace
            e.Item.SubItems(1).BackColor = SystemColors.AppWorkspace
            e.Item.SubItems(1).Text = "Tick the check box to mark splitting of new file" & vbNewLine & "(Right-click to edit the bookmark/custom name)"
            e.Item.SubItems(1).Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            e.Item.SubItems(2).BackColor = SystemColors.AppWorkspace
        End If

        updateSplitButtonCaption()

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.ListView1_ItemChecked")
    End Sub

    ''' <summary>
    ''' Lowers the interval but never below 1; a non-numeric box makes CInt raise and control goes
    ''' to the handler.
    ''' </summary>
    Private Sub cmdSplitMinus_Click(sender As Object, e As EventArgs) Handles cmdSplitMinus.Click
        On Error GoTo L0
        Dim intSplit As Integer = 0

        intSplit = CInt(tbSplit.Text)
        If intSplit > 1 Then
            tbSplit.Text = intSplit - 1
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cmdSplitMinus_Click")
    End Sub

    ''' <summary>
    ''' Raises the interval only when it is already positive, so a 0 stays 0.
    ''' </summary>
    Private Sub cmdSplitPlus_Click(sender As Object, e As EventArgs) Handles cmdSplitPlus.Click
        On Error GoTo L0
        Dim intSplit As Integer = 0

        intSplit = CInt(tbSplit.Text)
        If intSplit > 0 Then
            tbSplit.Text = intSplit + 1
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.cmdSplitPlus_Click")
    End Sub

    ''' <summary>
    ''' Clears every tick, then re-ticks either every Nth row in interval mode or each row whose
    ''' page has a bookmark. blnBulkChecking is held true for the pass so ListView1_ItemChecked
    ''' leaves the styling to MarkItemForSplitting and UnMarkItemForSplitting.
    ''' </summary>
    Private Sub updateSplitList()
        On Error GoTo L0

        blnBulkChecking = True

        Dim objItem As ListViewItem = Nothing
        For Each objItem In lvPages.Items
            If objItem.Checked = True Then
                objItem.Checked = False
                UnMarkItemForSplitting(objItem)
            End If
        Next

        If optPageRanges.Checked = True Then
            Dim intSplit As Integer = 0
            intSplit = CInt(tbSplit.Text)

            If intSplit > 0 Then
                ' Steps by row position rather than page number, so the pattern is counted over
                ' the rows in the list.
                For intLoop As Integer = 0 To lvPages.Items.Count - 1 Step intSplit
                    objItem = lvPages.Items(intLoop)
                    objItem.Checked = True

                    MarkItemForSplitting(objItem)
                Next
            End If
        Else
            ' Row index plus one is taken as the page number to match the 1-based keys of
            ' dicBookmarks.
            For intLoop As Integer = 0 To lvPages.Items.Count - 1
                If dicBookmarks.ContainsKey(intLoop + 1) = True Then
                    objItem = lvPages.Items(intLoop)
                    objItem.Checked = True

                    MarkItemForSplitting(objItem)
                End If
            Next
        End If

        ' Before loading completes, the caption is left for BackgroundWorker1_RunWorkerCompleted
        ' to set.
        If blnLoaded = True Then
            updateSplitButtonCaption()
        End If

        blnBulkChecking = False

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.updateSplitList")
    End Sub

    ''' <summary>
    ''' Applies the highlighted "new file starts here" look that ShowPages and ListView1_ItemChecked
    ''' give a ticked row.
    ''' </summary>
    Private Sub MarkItemForSplitting(ByVal objItem As ListViewItem)
        On Error GoTo L0
        Dim lvSub As ListViewItem.ListViewSubItem = Nothing

        lvSub = objItem.SubItems(1)
        lvSub.Text = "New file will start here" & vbNewLine & "(Right-click to edit the bookmark/custom name)"
        lvSub.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        lvSub.BackColor = Color.LightBlue
        lvSub.ForeColor = Color.Red

        lvSub = objItem.SubItems(2)
        lvSub.BackColor = Color.LightBlue

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.MarkItemForSplitting")
    End Sub

    ''' <summary>
    ''' Restores the grey hint look of an unticked row, matching the unchecked branch of
    ''' ListView1_ItemChecked.
    ''' </summary>
    Private Sub UnMarkItemForSplitting(ByVal objItem As ListViewItem)
        On Error GoTo L0

        objItem.UseItemStyleForSubItems = False
        objItem.SubItems(1).ForeColor = Color.Gray
        objItem.BackColor = SystemColors.AppWorkspace
        objItem.SubItems(1).BackColor = SystemColors.AppWorkspace
        objItem.SubItems(1).Text = "Tick the check box to mark splitting of new file" & vbNewLine & "(Right-click to edit the bookmark/custom name)"
        objItem.SubItems(1).Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        objItem.SubItems(2).BackColor = SystemColors.AppWorkspace

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.UnMarkItemForSplitting")
    End Sub

    ''' <summary>
    ''' Counts output files the way cmdSplitPDFs_Click builds them: each tick starts a file, and
    ''' when the first row is unticked the pages before the first tick form one more. Ticks on pages
    ''' 4 and 8 of 10 give 3 files, and ticking page 1 as well still gives 3.
    ''' </summary>
    Private Sub updateSplitButtonCaption()
        On Error GoTo L0
        Dim strCaption As String = ""
        Dim intTotalPDFs As Integer = 0

        If lvPages.CheckedItems.Count > 0 Then
            If lvPages.Items(0).Checked = True Then
                intTotalPDFs = lvPages.CheckedItems.Count
            Else
                intTotalPDFs = lvPages.CheckedItems.Count + 1
            End If

            strCaption = "Split (" & intTotalPDFs & " PDFs)"

        Else
            strCaption = "Split"
        End If

        cmdSplitPDFs.Text = strCaption

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.updateSplitButtonCaption")
    End Sub

    ''' <summary>
    ''' Turns the ticked rows into page ranges and asks for the output folder and naming scheme,
    ''' saving those choices. It then writes one new document per range by cloning pages from
    ''' docOriginalPdf and reports how many files were written.
    ''' </summary>
    Private Sub cmdSplitPDFs_Click(sender As Object, e As EventArgs) Handles cmdSplitPDFs.Click
        On Error GoTo L0
        Dim objItem As ListViewItem = Nothing

        If lvPages.Items.Count <= 1 Then
            Exit Sub
        End If

        If lvPages.CheckedItems.Count = 0 Then
            MsgBox("You need to tick at least one checkbox of the pages below to split", MsgBoxStyle.Information)
            Exit Sub
        End If

        If IsTrialOver() = True Then
            Exit Sub
        End If

        Dim strFolder As String = ""
        Dim strFilename As String = ""
        Dim strBookmark As String = ""
        Dim intSplitChoice As Integer = 0
        Dim strNewFilePath As String = ""

        Dim intPagePtr As Integer = 0

        'This is in case a item is deleted, e.g. deleted page 1,
        'then would cause the index to have a gap

        Dim colPagesChecked As New Microsoft.VisualBasic.Collection

        Dim colSplit As cSplitPages = Nothing
        Dim lvPageItem As ListViewItem = Nothing
        Dim intPageCount As Integer = 1

        ' Walks the rows in order, with intPageCount as the first page of the range still open. A
        ' tick on any page but 1 closes the range just before it and opens a new one there, and
        ' reaching the last page closes whatever is open; ticks on pages 4 and 8 of 10 give 1-3,
        ' 4-7 and 8-10.
        For Each objItem In lvPages.Items
            intPagePtr = objItem.Text

            If objItem.Checked = True And intPagePtr <> 1 Then
                colSplit = New cSplitPages
                colSplit.StartingPage = intPageCount
                colSplit.EndingPage = intPagePtr - 1

                intPageCount = intPagePtr

                colPagesChecked.Add(colSplit)
                colSplit = Nothing

                ' A tick on the last page closes the range before it and adds that page as a
                ' one-page file of its own.
                If intPagePtr = Me.TotalPages Then
                    colSplit = New cSplitPages
                    colSplit.StartingPage = intPagePtr
                    colSplit.EndingPage = intPagePtr

                    colPagesChecked.Add(colSplit)
                End If
            Else
                If intPagePtr = Me.TotalPages Then
                    colSplit = New cSplitPages
                    colSplit.StartingPage = intPageCount
                    colSplit.EndingPage = intPagePtr

                    colPagesChecked.Add(colSplit)
                End If
            End If
        Next

        If colPagesChecked.Count > 0 Then
            Dim frmSplitSet As New frmSplitPdfSettings
            ' The default output name is the source file name without extension, taken from
            ' lvPages.Tag.
            frmSplitSet.tbName.Text = GetFileNameWithoutExtension(lvPages.Tag)
            frmSplitSet.tbFolder.Text = objUISettings.PdfSplitter_FolderLocation

            ' Stored choices are 0 numbered, 1 numbered with page count, 2 page range and 3
            ' bookmark name; the same numbers select the file-name format below.
            Select Case objUISettings.PdfSplitter_SplitChoice
                Case 0 : frmSplitSet.optIteration.Checked = True
                Case 1 : frmSplitSet.optIterationAndPageCount.Checked = True
                Case 2 : frmSplitSet.optPagesRange.Checked = True
                Case 3 : frmSplitSet.optBookmark.Checked = True
            End Select

            If frmSplitSet.ShowDialog() = Windows.Forms.DialogResult.OK Then
                strFilename = frmSplitSet.tbName.Text
                strFolder = frmSplitSet.tbFolder.Text

                If frmSplitSet.optIteration.Checked = True Then
                    intSplitChoice = 0
                ElseIf frmSplitSet.optIterationAndPageCount.Checked = True Then
                    intSplitChoice = 1
                ElseIf frmSplitSet.optPagesRange.Checked = True Then
                    intSplitChoice = 2
                ElseIf frmSplitSet.optBookmark.Checked = True Then
                    intSplitChoice = 3
                End If

                'Save current folder location
                objUISettings.PdfSplitter_SplitChoice = intSplitChoice
                objUISettings.PdfSplitter_FolderLocation = strFolder
                objUISettings.SaveUIPdfSplitter()

                Dim strBookmarkName As String = ""
                Dim srcPage As GemBox.Pdf.PdfPage = Nothing
                Dim destPdfDocument As GemBox.Pdf.PdfDocument = Nothing
                Dim intCurrFileNo As Integer = 0
                Dim intCurrentPageCount As Integer = 0

                ' One document per range, saved and closed before the next one is created.
                For Each colSplit In colPagesChecked
                    intCurrentPageCount = 0
                    intCurrFileNo = intCurrFileNo + 1

                    destPdfDocument = New GemBox.Pdf.PdfDocument

                    For pg = colSplit.StartingPage To colSplit.EndingPage
                        ' Rows are found by their Name key; a page number with no row is skipped
                        ' and not counted.
                        If lvPages.Items.ContainsKey(CStr(pg)) = True Then
                            intCurrentPageCount = intCurrentPageCount + 1

                            lvPageItem = lvPages.Items(CStr(pg))
                            ' Row keys are 1-based, document pages 0-based.
                            srcPage = docOriginalPdf.Pages(pg - 1)

                            destPdfDocument.Pages.Kids.AddClone(srcPage)

                            ' The name comes from the bookmark column of a ticked row inside the
                            ' range, which is normally the page that starts it.
                            If lvPageItem.Checked = True Then
                                strBookmark = lvPageItem.SubItems(2).Text
                            End If
                        End If
                    Next

                    ' For base name "doc", third file, pages 8-10: choice 0 gives doc-3.pdf, 1
                    ' gives doc-3(3).pdf, 2 gives doc-8-10.pdf, and 3 uses the bookmark text.
                    Select Case intSplitChoice
                        Case 0
                            strBookmark = strFilename & "-" & intCurrFileNo & ".pdf"
                        Case 1
                            strBookmark = strFilename & "-" & intCurrFileNo & "(" & intCurrentPageCount & ").pdf"
                        Case 2
                            strBookmark = strFilename & "-" & colSplit.StartingPage & "-" & colSplit.EndingPage & ".pdf"
                        Case 3
                            ' Without bookmark text the file falls back to a numbered name worded
                            ' by the current split mode; invalid file-name characters are then
                            ' replaced.
                            If optPageBookmarks.Checked = True Then
                                If strBookmark = "" Then
                                    strBookmark = "NoBookmark - " & intCurrFileNo
                                End If
                            Else
                                If strBookmark = "" Then
                                    strBookmark = "NoName - " & intCurrFileNo
                                End If
                            End If

                            strBookmark = fncFileNameFromBookmark(strBookmark) & ".pdf"
                    End Select

                    ' Folder and name are joined with one backslash after fncClearEndSlash is
                    ' applied to the folder.
                    strNewFilePath = fncClearEndSlash(strFolder) & "\" & strBookmark

                    destPdfDocument.Save(strNewFilePath)
                    destPdfDocument.Close()
                    destPdfDocument = Nothing
                Next

                ' intCurrFileNo equals the number of files written by this point.
                Dim strCompletionMsg As String = intCurrFileNo & " new Pdf files had been splitted in " & fncClearEndSlash(strFolder)

                MsgBox(strCompletionMsg, MsgBoxStyle.Information)
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.cmdSplitPDFs_Click")
    End Sub

#End Region

#Region "Form On Load, OnExit "

    Private Sub frmPdfSplit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo L0

        IntializeUiSettings()

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit_Load")
    End Sub

    ''' <summary>
    ''' Creates the shared objUISettings and applies the stored split mode, interval, size and
    ''' window state, then lays out the list columns and sets the title. The interval controls are
    ''' enabled only in interval mode.
    ''' </summary>
    Private Sub IntializeUiSettings()
        On Error GoTo L0

        objUISettings = New cUISettings
        objUISettings.ReadUIPdfSplitter()

        If objUISettings.PdfSplitter_SplitBy = 0 Then
            optPageRanges.Checked = True
        Else
            optPageBookmarks.Checked = True
        End If

        tbSplit.Text = objUISettings.PdfSplitter_SplitInterval

        cmdSplitMinus.Enabled = optPageRanges.Checked
        tbSplit.Enabled = optPageRanges.Checked
        cmdSplitPlus.Enabled = optPageRanges.Checked
        cmdUpdate.Enabled = optPageRanges.Checked

        Dim intWidth As Integer = objUISettings.PdfSplitter_Width
        Dim intHeight As Integer = objUISettings.PdfSplitter_Height

        ' Stored sizes below 800 by 500 are raised to that minimum.
        If intWidth < 800 Then
            intWidth = 800
        End If
        If intHeight < 500 Then
            intHeight = 500
        End If

        Me.Width = intWidth
        Me.Height = intHeight

        If objUISettings.PdfSplitter_WindowState = 0 Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If

        lvPages.Columns(0).Width = 170
        lvPages.Columns(1).Width = 350

        Dim intWidth2Cols As Integer = 0

        ' The third column takes the width left after the first two, less 40; a result of zero or
        ' less falls back to 300.
        intWidth2Cols = lvPages.Width - lvPages.Columns(0).Width - lvPages.Columns(1).Width - 40

        If intWidth2Cols <= 0 Then
            intWidth2Cols = 300
        End If

        lvPages.Columns(2).Width = intWidth2Cols

        SetupToolTips()

        Dim strTrialDeclaration As String = ""
        If blnRegistered = True Then
            strTrialDeclaration = "REGISTERED EDITION"
        Else
            strTrialDeclaration = "TRIAL EDITION"
        End If

        Me.Text = "PeldeNor PDF Splitter (" & fncAppVersion() & ") " & strTrialDeclaration

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.IntializeUiSettings")
    End Sub

    Private Sub SetupToolTips()
        On Error GoTo L0

        With TT
            .SetToolTip(optPageRanges, "Split the PDF into multiple files with an equal number of pages")
            .SetToolTip(optPageBookmarks, "Split the PDF by each Bookmark")

            .SetToolTip(cmdSplitMinus, "Decrease the pages to be split by 1")
            .SetToolTip(tbSplit, "The number of pages each splitted file will have")
            .SetToolTip(cmdSplitPlus, "Increase the pages to be split by 1")
            .SetToolTip(cmdUpdate, "Mark the changes done to the thumbnail view")
            .SetToolTip(cmdSplitPDFs, "Continue with splitting the PDF into multiple separate files")

            .SetToolTip(lvPages, "The thumbnail pages of the PDF document where you can mark for splitting by ticking the checkboxes")
        End With

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.SetupToolTips")
    End Sub

    ''' <summary>
    ''' Writes mode, interval, size and window state back to objUISettings and saves them; width and
    ''' height are stored only in the normal state, so a maximized size does not replace the
    ''' restored one.
    ''' </summary>
    Private Sub SaveUiSettings()
        On Error GoTo L0

        'Save Split by method
        If optPageRanges.Checked = True Then
            objUISettings.PdfSplitter_SplitBy = 0
        Else
            objUISettings.PdfSplitter_SplitBy = 1
        End If

        ' An empty interval box makes CInt raise, sending control to the handler before
        ' SaveUIPdfSplitter runs.
        objUISettings.PdfSplitter_SplitInterval = CInt(tbSplit.Text)

        'Save width and height
        If Me.WindowState = FormWindowState.Normal Then
            objUISettings.PdfSplitter_Width = Me.Width
            objUISettings.PdfSplitter_Height = Me.Height
        End If

        If Me.WindowState = FormWindowState.Maximized Then
            objUISettings.PdfSplitter_WindowState = 1
        Else
            objUISettings.PdfSplitter_WindowState = 0
        End If

        objUISettings.SaveUIPdfSplitter()

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSplitPdf.SaveUiSettings")
    End Sub

    ''' <summary>
    ''' Resets the loaded state: closes the GemBox document and empties rows and thumbnails.
    ''' blnLoaded goes false first so tick events are ignored until the next load completes.
    ''' </summary>
    Private Sub DisposeAllObjects()
        On Error GoTo L0

        'Clear out all previous settings
        blnLoaded = False

        If Not docOriginalPdf Is Nothing Then
            docOriginalPdf.Close()
        End If

        docOriginalPdf = Nothing
        lvPages.Items.Clear()
        lvPages.Tag = ""
        ilPages.Images.Clear()

        GC.Collect()

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSplitPdf.DisposeAllObjects")
    End Sub

    ''' <summary>
    ''' Runs on the worker thread; all loading work is in ShowPages, which gets e so it can set
    ''' e.Cancel.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        On Error GoTo L0

        Call ShowPages(e)

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSplitPdf.BackgroundWorker1_DoWork")
    End Sub

    ''' <summary>
    ''' With 300 of 650 pages, 300/650*100 = 46.15 is shown as 46 %.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        On Error GoTo L0

        'Update the progress bar based on the number of rows done
        If TypeOf e.UserState Is ProgressDialogUpdate Then
            Dim dlg As ProgressDialogUpdate = CType(e.UserState, ProgressDialogUpdate)
            pb.Maximum = dlg.Maximum
            pb.Value = e.ProgressPercentage

            lblWarning.Text = dlg.Text & " (" & CInt(pb.Value / pb.Maximum * 100) & " %)"
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSplitPdf.BackgroundWorker1_ProgressChanged")
    End Sub

    ''' <summary>
    ''' Runs whether the load finished, was cancelled or stopped early, and re-enables splitting.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        On Error GoTo L0

        cmdSplitPDFs.Enabled = True
        tlpProgress.Visible = False
        lblWarning.Visible = False

        updateSplitButtonCaption()

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSplitPdf.BackgroundWorker1_RunWorkerCompleted")
    End Sub

    ''' <summary>
    ''' CancelAsync only requests a stop; ShowPages sees it at the start of the next 300-page batch,
    ''' and rows and thumbnails already loaded remain.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        On Error GoTo L0

        cmdSplitPDFs.Enabled = True
        BackgroundWorker1.CancelAsync()
        lblWarning.Visible = False
        tlpProgress.Visible = False

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSplitPdf.cmdCancel_Click")
    End Sub

    Private Sub tbSplit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbSplit.KeyPress
        Call AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Re-applies the interval typed into tbSplit; editing the box alone does not change any ticks.
    ''' </summary>
    Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click
        Call updateSplitList()
    End Sub

    ''' <summary>
    ''' Enables the interval controls only in interval mode and recalculates the ticks for the new
    ''' mode.
    ''' </summary>
    Private Sub optPageRanges_CheckedChanged(sender As Object, e As EventArgs) Handles optPageRanges.CheckedChanged
        On Error GoTo L0

        cmdSplitMinus.Enabled = optPageRanges.Checked
        tbSplit.Enabled = optPageRanges.Checked
        cmdSplitPlus.Enabled = optPageRanges.Checked
        cmdUpdate.Enabled = optPageRanges.Checked

        Call updateSplitList()

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSplitPdf.optPageRanges_CheckedChanged")
    End Sub

    Private Sub optPageBookmarks_CheckedChanged(sender As Object, e As EventArgs) Handles optPageBookmarks.CheckedChanged
        Call updateSplitList()
    End Sub

    ''' <summary>
    ''' Settings are saved before the document is closed and the list cleared.
    ''' </summary>
    Private Sub frmPdfSplit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo L0

        Call SaveUiSettings()
        Call DisposeAllObjects()

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.FormClosing")
    End Sub

    ''' <summary>
    ''' After a resize in the normal state, enforces a minimum of 800 by 600 and refits the third
    ''' list column.
    ''' </summary>
    Private Sub frmPdfSplit_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        On Error GoTo L0

        If Me.WindowState = FormWindowState.Normal Then
            Dim intWidth2 As Integer = Me.Width
            Dim intHeight2 As Integer = Me.Height

            If intWidth2 < 800 Then
                Me.Width = 800
            End If

            If intHeight2 < 600 Then
                Me.Height = 600
            End If
        End If

        Dim intWidth2Cols As Integer = 0

        intWidth2Cols = lvPages.Width - lvPages.Columns(0).Width - lvPages.Columns(1).Width - 40

        If intWidth2Cols <= 0 Then
            intWidth2Cols = 300
        End If

        lvPages.Columns(2).Width = intWidth2Cols

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSplitPdf_ResizeEnd")
    End Sub

#End Region

    ''' <summary>
    ''' Replaces each character that is invalid in a file name with an underscore and keeps the
    ''' length, so "Q1/Q2" becomes "Q1_Q2".
    ''' </summary>
    Private Function fncFileNameFromBookmark(ByVal strName As String) As String
        Dim chrInvalid As Char() = System.IO.Path.GetInvalidFileNameChars()
        Dim sb As New System.Text.StringBuilder(strName.Length)

        For Each c As Char In strName
            If Array.IndexOf(chrInvalid, c) >= 0 Then
                sb.Append("_"c)
            Else
                sb.Append(c)
            End If
        Next

        Return sb.ToString()
    End Function

    Private Sub lvPages_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvPages.DoubleClick
        ViewPdf()
    End Sub

    ''' <summary>
    ''' Acts only when exactly one row is selected: it flips that row's tick, which also restyles it
    ''' through ListView1_ItemChecked, and opens the page by its 0-based row index.
    ''' </summary>
    Private Sub ViewPdf()
        On Error GoTo L0

        If lvPages.SelectedItems Is Nothing Then
            Exit Sub
        End If
        If lvPages.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        If lvPages.SelectedItems.Count > 1 Then
            Exit Sub
        End If

        Dim intPageIndex As Integer = 0
        If lvPages.SelectedItems.Count = 1 Then
            'mark check
            lvPages.SelectedItems(0).Checked = Not lvPages.SelectedItems(0).Checked

            intPageIndex = lvPages.SelectedItems(0).Index

            ViewPdfPage(docOriginalPdf, intPageIndex, fncGetFileName(PdfFile))
        Else
            Exit Sub
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.lvPages_DoubleClick")
    End Sub

    ''' <summary>
    ''' Adds a bookmark's children to a tree node recursively, keyed by 1-based page number; a child
    ''' whose destination is not a page of this document is skipped with its whole subtree. The page
    ''' map is rebuilt on every call.
    ''' </summary>
    Private Sub LoadChildNodes(objParentBookmark As PdfOutline, objParentNode As TreeNode)
        On Error GoTo L0

        Dim dicPages As Dictionary(Of GemBox.Pdf.PdfPage, Integer) = docOriginalPdf.Pages.Select(Function(page, index) New With {.page = page, .index = index}).ToDictionary(Function(item) item.page, Function(item) item.index)

        If objParentBookmark.Outlines.Count > 0 Then
            Dim Outline2 As TreeNode = Nothing
            Dim intCurrSubPageIndex As Integer = 0

            For Each childBookmark As PdfOutline In objParentBookmark.Outlines
                If dicPages.ContainsKey(childBookmark.Destination.Page) Then
                    intCurrSubPageIndex = dicPages(childBookmark.Destination.Page)

                    Outline2 = objParentNode.Nodes.Add(CStr(intCurrSubPageIndex + 1), childBookmark.Title)

                    If childBookmark.Outlines.Count > 0 Then
                        LoadChildNodes(childBookmark, Outline2)
                    End If
                End If
            Next
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.LoadChildNodes")
    End Sub

    ''' <summary>
    ''' Shows the bookmark tree in a dialog with top-level entries numbered; if the first-level-only
    ''' setting changes on OK, bookmarks are re-read and the ticks recalculated.
    ''' </summary>
    Private Sub cboSeeBookmarks_Click(sender As Object, e As EventArgs) Handles cboSeeBookmarks.Click
        On Error GoTo L0

        Dim frmBookmark As New frmBookmarks

        With frmBookmark
            .chkFirstLevelOnly.Checked = blnSplitByBookmarksFirstLevelOnly

            If Not .tvBookmarks.Nodes Is Nothing Then
                .tvBookmarks.Nodes.Clear()
            End If

            .tvBookmarks.Tag = ""

            Dim dicPages As Dictionary(Of GemBox.Pdf.PdfPage, Integer) = docOriginalPdf.Pages.Select(Function(page, index) New With {.page = page, .index = index}).ToDictionary(Function(item) item.page, Function(item) item.index)
            Dim intCurrBookmarkCount As Integer = 0
            Dim objOutline As TreeNode = Nothing

            If docOriginalPdf.Outlines.Count > 0 Then
                For Each currOutline As PdfOutline In docOriginalPdf.Outlines
                    If dicPages.ContainsKey(currOutline.Destination.Page) Then
                        intCurrBookmarkCount = intCurrBookmarkCount + 1
                        Dim intCurrPageIndex As Integer = dicPages(currOutline.Destination.Page)

                        ' The node key is the 1-based page number; the numbering counts only
                        ' bookmarks that resolve to a page.
                        objOutline = .tvBookmarks.Nodes.Add(CStr(intCurrPageIndex + 1), intCurrBookmarkCount & ". " & currOutline.Title)

                        If currOutline.Outlines.Count > 0 Then
                            LoadChildNodes(currOutline, objOutline)
                        End If
                    End If
                Next
            End If

            If frmBookmark.ShowDialog = Windows.Forms.DialogResult.OK Then
                If frmBookmark.chkFirstLevelOnly.Checked <> blnSplitByBookmarksFirstLevelOnly Then
                    blnSplitByBookmarksFirstLevelOnly = frmBookmark.chkFirstLevelOnly.Checked

                    ReadBookmarks()
                    updateSplitList()
                End If
            End If
        End With

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmPdfSplit.cboSeeBookmarks_Click")
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        Call OpenHelpPDFFile()
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        Call ProductUrl()
    End Sub

    ''' <summary>
    ''' After the license dialog closes, settings are re-read and the title is rebuilt from
    ''' blnRegistered.
    ''' </summary>
    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        On Error GoTo L0
        Dim frmLic As New fLicense

        frmLic.ShowDialog()

        ' Errors while closing the dialog are ignored.
        On Error Resume Next
        frmLic.Close()
        frmLic = Nothing
        Err.Clear()

        Dim strTrialDeclaration As String = ""

        Call objGlobalSettings.ReadSettings()

        If blnRegistered = True Then
            strTrialDeclaration = "REGISTERED EDITION"
        Else
            strTrialDeclaration = "TRIAL EDITION"
        End If

        Me.Text = "PeldeNor PDF Splitter (" & fncAppVersion() & ") " & strTrialDeclaration

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cmdAbout_Click")
    End Sub


    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        On Error GoTo L0
        Dim frmAbout1 As New frmAbout

        frmAbout1.ShowDialog()
        frmAbout1 = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.cmdSettings_Click")
    End Sub

    Private Sub ViewPdfPageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewPdfPageToolStripMenuItem.Click
        ViewPdf()
    End Sub

    ''' <summary>
    ''' Edits the bookmark column of the single selected row; that text names the output file under
    ''' naming choice 3. An empty entry, including cancelling the box, leaves the text unchanged.
    ''' </summary>
    Private Sub EditBookmarkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditBookmarkToolStripMenuItem.Click
        On Error GoTo L0
        If lvPages.SelectedItems Is Nothing Then
            Exit Sub
        End If
        If lvPages.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim intPageIndex As Integer = 0
        Dim lvPageItem As ListViewItem = Nothing
        If lvPages.SelectedItems.Count = 1 Then
            lvPageItem = lvPages.SelectedItems(0)

            Dim strBookmark As String = InputBox("Enter or edit the bookmark for this page:", "PeldeNor PDF Splitter", lvPageItem.SubItems(2).Text, System.Windows.Forms.Cursor.Position.X + 50, System.Windows.Forms.Cursor.Position.Y + 50)

            If strBookmark <> "" Then
                lvPageItem.SubItems(2).Text = strBookmark
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.EditBookmarkToolStripMenuItem_Click")
    End Sub
End Class
