' Dialog for choosing office documents or PDFs to insert into the PDF being edited; non-PDF files
' are converted to PDF in the background. The caller fills strChosenFiles with CRLF-separated
' paths before the form loads. One path selects single-file mode, where a thumbnail list lets
' individual pages be checked; several paths show a file queue instead. A BackgroundWorker does
' the conversion and thumbnail rendering, reports through ProgressChanged, and finishes in
' RunWorkerCompleted, which can set DialogResult. Results go back through PdfFileTobeAdded and
' newPagesCollection in single-file mode, or through newPdfCollection otherwise, and the chosen
' insert position is stored in objUISettings.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class frmAddOfficeDocs
    ''' <summary>
    ''' True while placeholder thumbnail items are being built, so lvPages_ItemChecked skips its
    ''' label refresh for each item that is added already checked.
    ''' </summary>
    Dim blnLoading As Boolean = False
    ''' <summary>
    ''' Zero-based lvPages indices of the pages to insert, filled just before DialogResult is set to
    ''' OK in single-file mode.
    ''' </summary>
    Public newPagesCollection As List(Of Integer) = Nothing
    ''' <summary>
    ''' Paths of the PDFs to insert in multi-file mode: converted temp files for non-PDF sources and
    ''' the original path for PDFs.
    ''' </summary>
    Public newPdfCollection As List(Of String) = Nothing
    ''' <summary>
    ''' Full paths of the files that were checked in lvFiles when Insert was clicked; the worker
    ''' reads it in multi-file mode.
    ''' </summary>
    Dim sourcePdfCollection As List(Of String) = Nothing
    Dim strSourceFile As String = ""
    ''' <summary>
    ''' The PDF whose pages are offered in single-file mode: either the source itself or its
    ''' converted copy in the temp folder.
    ''' </summary>
    Public PdfFileTobeAdded As String = ""
    Public SingleFileMode As Boolean = False
    Public OpenPassword As String = ""
    ''' <summary>
    ''' CRLF-separated list of source paths, set by the caller before Load runs.
    ''' </summary>
    Public strChosenFiles As String = ""
    Dim intTotalPdfPages As Integer = 0
    ''' <summary>
    ''' Set once a worker run finishes in single-file mode without being started by Insert, so a
    ''' later Insert reads the checked pages directly instead of rendering again.
    ''' </summary>
    Dim blnThumbnailPagesProcessed As Boolean = False
    ''' <summary>
    ''' Marks that Insert started the worker, so RunWorkerCompleted returns the pages immediately
    ''' instead of only enabling the selection.
    ''' </summary>
    Dim blnFromInsert As Boolean = False

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancellation is only observed between thumbnail batches in
        ' loadPagesThumbnailsFromPdfFile; the multi-file conversion loop does not check for it.
        BackgroundWorker1.CancelAsync()
        BackgroundWorker1.Dispose()

        Me.Close()
    End Sub
    Private Sub SetupToolTips()
        On Error GoTo L0

        With TT
            .SetToolTip(tbFile, "The chosen office document files for insertion into the PDF file")
            .SetToolTip(chkAll, "Check all the pages of the chosen document for insertion into the PDF file")
            .SetToolTip(lvFiles, "The queue list With the chosen files for merging into one PDF file")
            .SetToolTip(lvPages, "The thumbnail view of all the pages of the chosen documents (with checkboxes) for insertion into the PDF.")
            .SetToolTip(optFirstPaage, "Check this option to insert the pages of the chosen document in the beginning of the PDF file")
            .SetToolTip(optLastPage, "Check this option to insert the pages of the chosen document in the end of the PDF file")
            .SetToolTip(optCurrentPage, "Check this option to insert the pages of the chosen document in the current page of the PDF file")
            .SetToolTip(optCustomPage, "Check this option to insert the pages of the chosen document in my selected position of of the PDF file")
            .SetToolTip(cboPages, "The list of all pages of the original PDF file. Choose one to which the pages of the chosen document will be inserted to")
            .SetToolTip(cmdSave, "Click this To Continue With the Action Plan")
            .SetToolTip(cmdCancel, "Cancel this Action plan And Exit the Application")
        End With

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.SetupToolTips")
    End Sub

    Private Sub frmAddOfficeDocs_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        On Error GoTo L0

        ' Restores the saved size, with a floor of 800x600 so an unset or too-small setting still
        ' gives a usable window.
        Dim width As Integer = objUISettings.InsertOfficeDocs_Form_Width
        Dim height As Integer = objUISettings.InsertOfficeDocs_Form_Height

        If width < 800 Then width = 800
        If height < 600 Then height = 600

        Me.Width = width
        Me.Height = height

        ' A stored state of 0 means normal; any other value restores the window maximized.
        If objUISettings.InsertOfficeDocs_WindowState = 0 Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If

        SetupToolTips()

        ' Split always returns at least one element, so a single path with no CRLF, or an empty
        ' string, takes the single-file branch.
        Dim strFiles() As String = Split(strChosenFiles, vbCrLf)

        ' Single-file layout places gbBottom in row 1 of tlpMain in place of tlpBottom; the
        ' multi-file branch below does the reverse.
        If strFiles.Count = 1 Then
            tlpBottom.Visible = False
            tlpMain.Controls.Add(gbBottom, 0, 1)
            gbBottom.Dock = DockStyle.Fill
            gbBottom.Visible = True

            SingleFileMode = True
            strSourceFile = strChosenFiles

            tbFile.Text = strSourceFile
            lvFiles.Visible = False
            lvPages.Visible = True
            lblCaption.Text = "Choose the pages to be inserted into the PDF document"

            If IsPdfFile(strSourceFile) Then
                Dim objPDF As GemBox.Pdf.PdfDocument = Nothing

                ' The PDF is opened only to count its pages, and is closed and released right
                ' away; a failed open leaves intTotalPdfPages at 0.
                If Not TryPasswordProtectedPDF(objPDF, strSourceFile, OpenPassword, False) Then
                    lblWarning.Text = "Invalid Password"
                    lblWarning.ForeColor = Color.Red
                Else
                    intTotalPdfPages = objPDF.Pages.Count
                    objPDF.Close()
                    ReleaseCOM(objPDF, True)
                    objPDF = Nothing

                    lblWarning.Text = intTotalPdfPages & " pages of " & fncGetFileName(strSourceFile) & " ready for insertion." & vbCrLf & vbCrLf & "Click 'Insert' to proceed."
                End If
            Else
                lblWarning.Text = fncGetFileName(strSourceFile) & " ready for insertion." & vbCrLf & vbCrLf & "Click 'Insert' to proceed."
            End If

        Else
            gbBottom.Dock = DockStyle.None
            gbBottom.Visible = False

            If tlpMain.Controls.Contains(gbBottom) Then
                tlpMain.Controls.Remove(gbBottom)
            End If

            tlpMain.Controls.Add(tlpBottom, 0, 1)
            tlpBottom.Dock = DockStyle.Fill
            tlpBottom.Visible = True

            SingleFileMode = False

            ' AddNewFileToList skips paths that are already queued, so the count shown below can
            ' be smaller than the number of split entries.
            For Each strFile In strFiles
                AddNewFileToList(strFile)
            Next

            tbFile.Text = lvFiles.Items.Count & " files in the queue for insertion."
            lvFiles.Visible = True
            lvPages.Visible = False
            lblCaption.Text = "Choose the file(s) to be inserted into the PDF document"
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.Load")
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        On Error GoTo L0

        Dim strCurrentFile As String = ""
        Dim strDialogText As String = ""

        ' Single-file mode converts the source if needed and then renders its thumbnails;
        ' multi-file mode only converts the checked files and leaves page choice to the caller.
        If SingleFileMode Then
            strDialogText = "Processing " & fncGetFileName(strSourceFile) & "..."

            If Not IsPdfFile(strSourceFile) Then
                BackgroundWorker1.ReportProgress(1, New ProgressDialogUpdate(strDialogText, 1))

                ' The converted file gets a random 7-character name in the temp folder so repeated
                ' conversions do not collide.
                strCurrentFile = fncClearEndSlash(GetWindowsTempPTPCFolder) & "\" & GenerateRandomString(7) & ".pdf"
                PdfFileTobeAdded = FileToPDF(strSourceFile, strCurrentFile, True, False, "")

                Dim PdfDocument As GemBox.Pdf.PdfDocument = Nothing
                ' Cleared so the converted PDF is opened without any password that was supplied
                ' for the source file.
                OpenPassword = ""
                If TryPasswordProtectedPDF(PdfDocument, PdfFileTobeAdded, OpenPassword, False) Then
                    intTotalPdfPages = PdfDocument.Pages.Count
                    PdfDocument.Close()
                    ReleaseCOM(PdfDocument, True)
                    PdfDocument = Nothing

                    lblWarning.Text = intTotalPdfPages & " pages of " & fncGetFileName(strSourceFile) & " ready for insertion." & vbCrLf & vbCrLf & "Click 'Insert' to proceed."
                End If
            Else
                PdfFileTobeAdded = strSourceFile
            End If

            ' Thumbnails are built only if conversion produced a file, otherwise lvPages stays
            ' empty.
            If My.Computer.FileSystem.FileExists(PdfFileTobeAdded) Then
                loadPagesThumbnailsFromPdfFile(PdfFileTobeAdded, e)
            End If

        Else
            Dim intCounter As Integer = 0
            Dim strNewLocation As String = ""

            newPdfCollection = New List(Of String)
            ' One random subfolder holds every file converted in this run; it is created only when
            ' the first non-PDF file is met.
            strNewLocation = fncClearEndSlash(GetWindowsTempPTPCFolder) & "\" & GenerateRandomString(7)

            For Each sourcePdf In sourcePdfCollection
                intCounter = intCounter + 1

                strDialogText = "Processing " & fncGetFileName(sourcePdf) & "..."
                ' Progress here counts files rather than pages, for example the second of five
                ' files reports value 2 with maximum 5.
                BackgroundWorker1.ReportProgress(intCounter, New ProgressDialogUpdate(strDialogText, sourcePdfCollection.Count))

                If Not IsPdfFile(sourcePdf) Then
                    If Not My.Computer.FileSystem.DirectoryExists(strNewLocation) Then
                        My.Computer.FileSystem.CreateDirectory(strNewLocation)
                    End If

                    ' Converted copies keep the source file name with ".pdf" appended, which is
                    ' why each run uses its own random folder.
                    strCurrentFile = fncClearEndSlash(strNewLocation) & "\" & fncGetFileName(sourcePdf) & ".pdf"
                    strCurrentFile = FileToPDF(sourcePdf, strCurrentFile, False, False, "")
                Else
                    strCurrentFile = sourcePdf
                End If

                ' Inserting at index 0 reverses the order, so checked files A, B, C end up as C,
                ' B, A in newPdfCollection.
                newPdfCollection.Insert(0, strCurrentFile)
            Next
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.BackgroundWorker1_DoWork")
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        On Error GoTo L0

        ' Only ProgressDialogUpdate states carry the text and maximum; other states are ignored.
        If TypeOf (e.UserState) Is ProgressDialogUpdate Then
            Dim u As ProgressDialogUpdate = CType(e.UserState, ProgressDialogUpdate)

            lblCaption.Text = u.Text

            pb.Maximum = u.Maximum
            pb.Value = e.ProgressPercentage

            ' Percentage is value over maximum, for example 300 of 650 pages gives CInt(46.15) =
            ' 46 %.
            Me.Text = "Progress Status (" & CInt(pb.Value / pb.Maximum * 100) & " %)"

            pb.Visible = True
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.BackgroundWorker1_ProgressChanged")
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        On Error GoTo L0

        pb.Visible = False
        cmdSave.Enabled = True
        cmdCancel.Visible = False
        Me.Text = "Insert Office documents"

        ' In multi-file mode the converted paths are already in newPdfCollection, so setting
        ' DialogResult ends the dialog right away.
        If Not SingleFileMode Then
            BackgroundWorker1.Dispose()
            Me.DialogResult = DialogResult.OK
        Else
            ' When the run came from opening the thumbnail view, it only unlocks page selection;
            ' when it came from Insert, the pages are returned at once.
            If Not blnFromInsert Then
                blnThumbnailPagesProcessed = True
                lblCaption.Text = "Choose the pages to be inserted into the PDF document"
            Else
                ' This collects every item's index, checked or not; with no items the dialog stays
                ' open.
                If lvPages.Items.Count > 0 Then
                    newPagesCollection = New List(Of Integer)
                    For Each newPage As ListViewItem In lvPages.Items
                        newPagesCollection.Add(newPage.Index)
                    Next

                    Me.DialogResult = DialogResult.OK
                End If
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.BackgroundWorker1_RunWorkerCompleted")
    End Sub

    Private Sub AddNewFileToList(ByVal strFile As String)
        On Error GoTo L0

        Dim strExtensionName As String = ""
        Dim ic As Icon = Nothing
        Dim li As ListViewItem = Nothing

        ' Items are keyed by full path, which both blocks duplicates and gives cmdInsert_Click the
        ' path through the item's Name.
        If lvFiles.Items.ContainsKey(strFile) Then Exit Sub

        strExtensionName = mFileHandling.GetExtensionNameFromFileName(strFile)

        ' Icons are cached per extension in ilFiles; failures from the icon lookup are cleared so
        ' a file without an associated icon is still listed.
        If Not Me.ilFiles.Images.ContainsKey(strExtensionName) Then
            On Error Resume Next

            ic = FileAssociatedIcon.GetIconForExtension(strExtensionName, ShellIconSize.SmallIcon)

            Me.ilFiles.Images.Add(strExtensionName, ic)

            Err.Clear()
        End If

        On Error GoTo L0

        Dim fi As IO.FileInfo = New IO.FileInfo(strFile)

        ' The extension is used as the image key, which matches the icon cached above.
        li = Me.lvFiles.Items.Add(strFile, mFileHandling.fncGetFileName(strFile), strExtensionName)
        li.Checked = True
        li.SubItems.Add(mFileHandling.GetFileSizeFromBytes(CULng(fi.Length)))
        li.Tag = strFile
        li.SubItems.Add(mFileHandling.fncGetFolderPath(strFile))

        fi = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.AddNewFileToList")
    End Sub

    ''' <summary>
    ''' Returns the placeholder thumbnail that matches the global thumbnail size choice, 0, 1 or 2,
    ''' taken from fEditPdf; any other value shows the number in a message box and returns Nothing.
    ''' </summary>
    Private Function GetDefaultThumbnailPageKey() As Image
        Dim DefaulThumbnailPageKey As Image = Nothing

        Select Case objGlobalSettings.intThumbnailChoice
            Case 0
                DefaulThumbnailPageKey = fEditPdf.picThumbnailSmall.Image
            Case 1
                DefaulThumbnailPageKey = fEditPdf.picThumbnailMedium.Image
            Case 2
                DefaulThumbnailPageKey = fEditPdf.picThumbnailLarge.Image
            Case Else
                MsgBox(objGlobalSettings.intThumbnailChoice)
        End Select

        Return DefaulThumbnailPageKey
    End Function

    ''' <summary>
    ''' Shows one checked placeholder item per page first, then renders the real thumbnails in
    ''' batches of up to 300 pages and swaps them onto the items.
    ''' </summary>
    Private Sub loadPagesThumbnailsFromPdfFile(LoadedPdfFile As String, e As System.ComponentModel.DoWorkEventArgs)
        On Error GoTo L0

        blnLoading = True

        Dim rasterizer As New SelectPdf.PdfRasterizer
        Dim intStart As Integer = 1
        Dim intEnd As Integer = 0
        Dim pagelv As ListViewItem = Nothing
        Dim pageCollection As List(Of ListViewItem) = New List(Of ListViewItem)
        ' Image key "0" is the shared placeholder; rendered pages later take keys "1" upward,
        ' matching their image list index.
        ilPages.Images.Add("0", GetDefaultThumbnailPageKey())

        For i As Integer = 1 To intTotalPdfPages
            ' Each item's text and Name are its one-based page number, while its Index is
            ' zero-based.
            pagelv = New ListViewItem(New String() {CType(i, String)})
            pagelv.ImageKey = "0"
            pagelv.Name = CType(i, String)
            pagelv.Checked = True
            pageCollection.Add(pagelv)
        Next

        lvPages.Items.AddRange(pageCollection.ToArray)
        pageCollection.Clear()
        pageCollection = Nothing

        Dim strPdfPassword As String = ""

        ' If the rasterizer cannot open the file, the placeholders stay and no thumbnails are
        ' rendered.
        If Not TryPasswordProtectedPDF_selectPdf(rasterizer, LoadedPdfFile, OpenPassword, strPdfPassword) Then
            Exit Sub
        End If

        ' The number of batches is the page count divided by 300, rounded up: 650 pages gives 2.17
        ' and so 3 batches; 0 pages gives none.
        Dim decPages As Decimal = CDec(intTotalPdfPages / 300)
        Dim intItreations As Integer = CType(Decimal.Ceiling(decPages), Integer)
        Dim intPageStart As Integer = 0
        Dim intPageEnd As Integer = 0
        Dim strDialogText As String = ""

        ' Cancellation is checked before each batch, so a running batch always completes.
        For itr As Integer = 1 To intItreations
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            End If

            ' Batch size is the whole file for a single batch, the remainder for the last batch,
            ' and 300 otherwise; for 650 pages the sizes are 300, 300 and 50.
            If intItreations = 1 Then
                intPageEnd = intTotalPdfPages
            ElseIf itr = intItreations Then
                intPageEnd = intTotalPdfPages - (300 * (itr - 1))
            Else
                intPageEnd = 300
            End If

            ' intPageStart is updated ByRef by LoadPagesInBatch to the number of images loaded so
            ' far, so the reports read 300, 600 and 650 for the same file, each sent before its
            ' batch renders.
            strDialogText = "Please Wait... Generating Thumbnail Pages : " & (intPageStart + intPageEnd) & " of " & intTotalPdfPages
            BackgroundWorker1.ReportProgress(intPageStart + intPageEnd, New ProgressDialogUpdate(strDialogText, intTotalPdfPages))

            ' intStart and intEnd hold one-based page bounds that carry over between batches:
            ' 1-300, 301-600, then 601-650.
            intStart = intEnd + 1
            intEnd = intEnd + intPageEnd

            ' A True result means the rasterizer could not be reopened, so the remaining batches
            ' are skipped.
            If LoadPagesInBatch(LoadedPdfFile, rasterizer, intStart, intEnd, intPageStart) Then
                Exit For
            End If
        Next

        blnLoading = False
        ' The summary is written here because blnLoading suppressed the per-item updates while the
        ' placeholders were added.
        lblWarning.Text = lvPages.CheckedItems.Count & " pages out of " & lvPages.Items.Count & " selected for insertion." & vbCrLf & vbCrLf & "Click 'Insert' to proceed."
        lblWarning.ForeColor = Color.Green

        rasterizer = Nothing

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.loadPagesThumbnail2")
    End Sub

    ''' <summary>
    ''' Renders pages StartPage to EndPage and assigns each image to its list item, advancing
    ''' intImageKey past them; returns True only when a retry could not reopen the file.
    ''' </summary>
    Private Function LoadPagesInBatch(ByVal LoadedPdfFile As String, ByRef rasterizer As SelectPdf.PdfRasterizer, ByVal StartPage As Integer, ByVal EndPage As Integer, ByRef intImageKey As Integer) As Boolean
        On Error GoTo L4

        Dim cancelled As Boolean = False
        Dim img() As Drawing.Image = Nothing

        rasterizer.StartPageNumber = StartPage
        rasterizer.EndPageNumber = EndPage
        rasterizer.Resolution = GetThumbnailDpi()
        rasterizer.ImagesFormat = PDF_PAGE_FORMAT
        rasterizer.ColorSpace = SelectPdf.PdfRasterizerColorSpace.RGB

        ' Errors are ignored for the conversion alone so that error 5 can be caught and retried
        ' with a fresh rasterizer.
        On Error Resume Next
        img = rasterizer.ConvertToImages
        If Err.Number = 5 Then
            Err.Clear()
            On Error GoTo L4
            ' rasterizer is ByRef, so the new instance also replaces the caller's for later
            ' batches; it is reopened with an empty password.
            rasterizer = New SelectPdf.PdfRasterizer
            If Not TryPasswordProtectedPDF_selectPdf(rasterizer, LoadedPdfFile, "", "") Then
                cancelled = True
                GoTo L2
                Exit Function
            End If

            On Error GoTo L4
            rasterizer.StartPageNumber = StartPage
            rasterizer.EndPageNumber = EndPage
            rasterizer.Resolution = GetThumbnailDpi()
            rasterizer.ImagesFormat = PDF_PAGE_FORMAT
            rasterizer.ColorSpace = SelectPdf.PdfRasterizerColorSpace.RGB
            img = rasterizer.ConvertToImages
        End If

        On Error GoTo L4

        ' If no images came back, the items keep the placeholder and intImageKey does not advance.
        If Not img Is Nothing Then
            ' Images are appended after the placeholder at index 0 and earlier batches, so each
            ' new image lands at index intImageKey + 1.
            ilPages.Images.AddRange(img)

            For Each PageImage As Drawing.Image In img
                ' The image at index n gets key n and is linked to item n - 1, for example the
                ' first image of the second batch has index 301, key "301" and goes to item 300
                ' (page 301).
                ilPages.Images.SetKeyName(intImageKey + 1, intImageKey + 1)
                lvPages.Items(intImageKey).ImageKey = intImageKey + 1
                intImageKey = intImageKey + 1
            Next

            If Not img Is Nothing Then

                If img.Length > 0 Then
                    For Each i As Image In img
                    Next
                End If

                ReleaseCOM(img, True)
                img = Nothing
            End If
        End If
L2:
        Return cancelled

        Exit Function
L4:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.LoadPagesInBatch")
    End Function

    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAll.CheckedChanged
        On Error GoTo L0

        ' The same checkbox drives whichever list is in use: files in multi-file mode, pages in
        ' single-file mode.
        If Not SingleFileMode Then
            For Each lDocument As ListViewItem In lvFiles.Items
                lDocument.Checked = chkAll.Checked
            Next
        Else
            For Each lDocument As ListViewItem In lvPages.Items
                lDocument.Checked = chkAll.Checked
            Next
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.chkAll_CheckedChanged")
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdInsert_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        On Error GoTo L0

        ' Position codes stored: 0 first page, 1 last page, 2 custom page, 3 current page; if no
        ' option is checked, the previous value stays.
        With objUISettings
            If optFirstPaage.Checked Then
                .InsertOfficeDocs_Position = 0
            ElseIf optLastPage.Checked Then
                .InsertOfficeDocs_Position = 1
            ElseIf optCustomPage.Checked Then
                .InsertOfficeDocs_Position = 2
            ElseIf optCurrentPage.Checked Then
                .InsertOfficeDocs_Position = 3
            End If

            .InsertOfficeDocs_FileNameWidth = lvFiles.Columns(0).Width
            .InsertOfficeDocs_FileSize = lvFiles.Columns(1).Width
            .InsertOfficeDocs_ParentFolder = lvFiles.Columns(2).Width

            ' Size is saved only in normal state, so a maximized window does not overwrite the
            ' restore size.
            If Me.WindowState = FormWindowState.Normal Then
                .InsertOfficeDocs_Form_Width = Me.Width
                .InsertOfficeDocs_Form_Height = Me.Height
            End If

            If Me.WindowState = FormWindowState.Maximized Then
                .InsertOfficeDocs_WindowState = 1
            Else
                .InsertOfficeDocs_WindowState = 0
            End If
        End With

        If SingleFileMode Then
            If optCustomPage.Checked Then
                ' Custom position needs a page chosen in cboPages before anything else runs.
                If cboPages.Text = "" Then
                    lblWarning.Text = "You need to specify the page number of the parent PDF document where the chosen pages will be inserted"
                    lblWarning.ForeColor = Color.Red
                    Exit Sub
                End If
            End If

            ' Without thumbnails yet, the worker renders them and RunWorkerCompleted returns the
            ' pages because blnFromInsert is set.
            If Not blnThumbnailPagesProcessed Then
                blnFromInsert = True

                pb.Visible = True
                cmdSave.Enabled = False
                cmdCancel.Visible = True
                BackgroundWorker1.CancelAsync()
                BackgroundWorker1.RunWorkerAsync()
            Else
                If lvPages.CheckedItems.Count > 0 Then
                    newPagesCollection = New List(Of Integer)
                    ' CheckedItems gives zero-based indices, for example checking pages 1 and 3
                    ' yields 0 and 2.
                    For Each newPage As ListViewItem In lvPages.CheckedItems
                        newPagesCollection.Add(newPage.Index)
                    Next

                    Me.DialogResult = DialogResult.OK
                Else
                    lblWarning.Text = "You need to choose at least one page to insert"
                    lblWarning.ForeColor = Color.Red
                End If
            End If
        Else
            If lvFiles.CheckedItems.Count > 0 Then
                sourcePdfCollection = New List(Of String)
                For Each file As ListViewItem In lvFiles.CheckedItems
                    ' Name holds the full path, since AddNewFileToList uses the path as the item
                    ' key.
                    sourcePdfCollection.Add(file.Name)
                Next

                pb.Visible = True
                cmdCancel.Visible = True
                cmdSave.Enabled = False
                BackgroundWorker1.CancelAsync()
                BackgroundWorker1.RunWorkerAsync()
            Else
                lblWarning.Text = "You need to choose at least one document to insert"
                lblWarning.ForeColor = Color.Red
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.cmdInsert_Click")
    End Sub

    Private Sub lvPages_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvPages.ItemChecked
        On Error GoTo L0

        ' Skipped during the placeholder build, so the label is not rewritten once for each added
        ' item.
        If blnLoading Then
            Exit Sub
        End If
        lblWarning.Text = lvPages.CheckedItems.Count & " pages out of " & lvPages.Items.Count & " selected for insertion." & vbCrLf & vbCrLf & "Click 'Insert' to proceed."
        lblWarning.ForeColor = Color.Green

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.cmdInsert_Click")
    End Sub

    Private Sub lvFiles_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvFiles.ItemChecked
        On Error GoTo L0

        lblWarning.Text = lvFiles.CheckedItems.Count & " files out of " & lvFiles.Items.Count & " selected for insertion." & vbCrLf & vbCrLf & "Click 'Insert' to proceed."
        lblWarning.ForeColor = Color.Green

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.lvFiles_ItemChecked")
    End Sub

    Private Sub ListView_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles lvFiles.ItemDrag
        On Error GoTo L0

        Dim lv As ListView = sender
        Dim lvc As New List(Of ListViewItem)

        For Each lvItem As ListViewItem In lv.SelectedItems
            lvc.Add(lvItem)
        Next

        ' Selected items travel as a list under a type-name data format; they are removed here
        ' only when the drop target reports a move.
        Dim result As DragDropEffects = lv.DoDragDrop(New DataObject("System.Collections.Generic.List(Of System.Windows.Forms.ListViewItem)", lvc), DragDropEffects.Move)

        If result = DragDropEffects.Move Then

            For Each lvItem In lvc
                lv.Items.Remove(lvItem)
            Next
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.ListView_ItemDrag")
    End Sub

    Private Sub lvFiles_KeyDown(sender As Object, e As KeyEventArgs) Handles lvFiles.KeyDown
        On Error GoTo L0

        ' Ctrl+A selects every queued file, Ctrl+Z clears the selection, and Delete removes the
        ' selected files.
        If e.KeyCode = Keys.A And e.Control Then
            If lvFiles.Items.Count > 0 Then
                For Each li As ListViewItem In lvFiles.Items
                    li.Selected = True
                Next
            End If

        ElseIf e.KeyCode = Keys.Z And e.Control Then
            If lvFiles.Items.Count > 0 Then
                For Each li As ListViewItem In lvFiles.Items
                    li.Selected = False
                Next
            End If
        ElseIf e.KeyCode = Keys.Delete Then
            RemoveFilesFromList()
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.lvFiles_KeyDown")
    End Sub

    Private Sub RemoveFilesFromList()
        On Error GoTo L0

        If lvFiles.SelectedItems.Count > 0 Then
            If lvFiles.SelectedItems.Count = 1 Then
                lvFiles.SelectedItems(0).Remove()
            Else
                For Each li As ListViewItem In lvFiles.SelectedItems
                    li.Remove()
                Next
            End If

            ' Refreshes the queue count that Load first wrote into tbFile.
            tbFile.Text = lvFiles.Items.Count & " files in queue for insertion."
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.RemoveFilesFromList")
    End Sub


    Private Sub choosePageOptions(ByVal blnCustomPage As Boolean)
        ' The page combo is usable only when the argument is True; the custom option passes its
        ' own checked state, and each other option passes the opposite of its own.
        cboPages.Enabled = blnCustomPage
    End Sub

    Private Sub optFirstPaage_CheckedChanged(sender As Object, e As EventArgs) Handles optFirstPaage.CheckedChanged
        choosePageOptions(Not optFirstPaage.Checked)
    End Sub

    Private Sub optLastPage_CheckedChanged(sender As Object, e As EventArgs) Handles optLastPage.CheckedChanged
        choosePageOptions(Not optLastPage.Checked)
    End Sub

    Private Sub optCurrentPage_CheckedChanged(sender As Object, e As EventArgs) Handles optCurrentPage.CheckedChanged
        choosePageOptions(Not optCurrentPage.Checked)
    End Sub

    Private Sub optCustomPage_CheckedChanged(sender As Object, e As EventArgs) Handles optCustomPage.CheckedChanged
        choosePageOptions(optCustomPage.Checked)
    End Sub

    Private Sub lblBottom_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblBottom.LinkClicked
        On Error GoTo L0

        ' Replaces the single-file summary panel with the thumbnail layout, using the same control
        ' swap as the multi-file branch of Load.
        gbBottom.Dock = DockStyle.None
        gbBottom.Visible = False

        If tlpMain.Controls.Contains(gbBottom) Then
            tlpMain.Controls.Remove(gbBottom)
        End If

        tlpMain.Controls.Add(tlpBottom, 0, 1)
        tlpBottom.Dock = DockStyle.Fill
        tlpBottom.Visible = True

        ' Thumbnails are rendered only the first time; once blnThumbnailPagesProcessed is set,
        ' returning to this view does not start the worker again.
        If Not blnThumbnailPagesProcessed Then
            pb.Visible = True
            cmdSave.Enabled = False
            cmdCancel.Visible = True
            BackgroundWorker1.CancelAsync()
            BackgroundWorker1.RunWorkerAsync()
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs.lblBottom_LinkClicked")
    End Sub

    Private Sub frmAddOfficeDocs_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        On Error GoTo L0

        ' Only a normal window is clamped, here to at least 900x600, which is wider than the 800
        ' minimum applied on load.
        If Me.WindowState = FormWindowState.Normal Then
            Dim newWidth As Integer = Me.Width
            Dim newHeight As Integer = Me.Height

            If newWidth < 900 Then
                Me.Width = 900
            End If

            If newHeight < 600 Then
                Me.Height = 600
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAddOfficeDocs_ResizeEnd")
    End Sub
End Class
