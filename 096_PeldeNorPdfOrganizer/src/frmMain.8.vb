Imports System.ComponentModel
Imports GemBox.Pdf

''' <summary>
''' The page operations of the organizer (rotate, delete, insert blank pages or other files, move
''' pages by drag and drop, save changes), the thumbnail loading they rest on, and the handlers
''' of the toolbar items that call them. The document (originalPdfDoc) is kept in the order of
''' the thumbnails in lvPages: every operation changes both.
''' </summary>
Partial Public Class frmMain

    Private Const DRAG_FORMAT_PAGES As String = "PeldeNor.PdfOrganizer.Pages"
    Private Const DRAG_FORMAT_DONER As String = "PeldeNor.PdfOrganizer.DonerPages"

#Region "Thumbnails"
    ''' <summary>
    ''' Renders pages StartPage to EndPage (1-based) into ilPages and points the items of those
    ''' pages at them. intImageKey counts the pages done. Returns True to stop the batches (the
    ''' file could not be opened again).
    ''' </summary>
    Private Function LoadPagesInBatch(ByVal LoadedPdfFile As String, ByRef rasterizer As SelectPdf.PdfRasterizer, ByVal StartPage As Integer, ByVal EndPage As Integer, ByRef intImageKey As Integer) As Boolean
10:     On Error GoTo L0

20:     rasterizer.StartPageNumber = StartPage
30:     rasterizer.EndPageNumber = EndPage
40:     rasterizer.Resolution = GetThumbnailDpi()
50:     rasterizer.ImagesFormat = PDF_PAGE_FORMAT
60:     rasterizer.ColorSpace = SelectPdf.PdfRasterizerColorSpace.RGB

70:     Dim img() As Image = rasterizer.ConvertToImages()
80:     If img Is Nothing Then Return True

90:     For Each PageImage As Image In img
100:        Dim strKey As String = CStr(intImageKey + 1)
110:        ilPages.Images.Add(strKey, PageImage)
120:        If intImageKey < lvPages.Items.Count Then lvPages.Items(intImageKey).ImageKey = strKey
130:        intImageKey = intImageKey + 1
        Next
140:    Return False

L0:
150:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.LoadPagesInBatch")
160:    Return True
    End Function

    ''' <summary>
    ''' Fills the donor list (the document to take pages from) with one item per page, then
    ''' renders their thumbnails in batches of PACKET_BATCH_SIZE. Runs on BackgroundWorkerDoner.
    ''' </summary>
    Private Sub loadPagesThumbnailsFromPdfFile(ByVal strPdfFile As String, ByVal e As DoWorkEventArgs, ByVal intTotalPages As Integer, ByVal strPassword As String)
10:     On Error GoTo L0

20:     ilPagesDoner.Images.Add("0", GetDefaultThumbnailPageKey())
30:     Dim items As New List(Of ListViewItem)
40:     For intPage As Integer = 1 To intTotalPages
50:         Dim item As New ListViewItem(CStr(intPage))
60:         item.ImageKey = "0"
70:         item.Name = CStr(intPage)
80:         items.Add(item)
        Next
90:     lvPagesDoner.Items.AddRange(items.ToArray())

100:    Dim rasterizer As New SelectPdf.PdfRasterizer
110:    If Not TryPasswordProtectedPDF_selectPdf(rasterizer, strPdfFile, strPassword, "") Then Exit Sub
120:    rasterizer.Resolution = GetThumbnailDpi()
130:    rasterizer.ImagesFormat = PDF_PAGE_FORMAT

140:    Dim intDone As Integer = 0
150:    While intDone < intTotalPages
160:        If BackgroundWorkerDoner.CancellationPending Then
170:            e.Cancel = True
180:            Exit While
            End If
190:        Dim intEnd As Integer = Math.Min(intTotalPages, intDone + PACKET_BATCH_SIZE)
200:        BackgroundWorkerDoner.ReportProgress(intEnd, New mFileHandling.ProgressDialogUpdate("Please Wait... Generating Thumbnail Pages : " & intEnd & " of " & intTotalPages, intTotalPages))
210:        rasterizer.StartPageNumber = intDone + 1
220:        rasterizer.EndPageNumber = intEnd
230:        For Each PageImage As Image In rasterizer.ConvertToImages()
240:            Dim strKey As String = CStr(intDone + 1)
250:            ilPagesDoner.Images.Add(strKey, PageImage)
260:            lvPagesDoner.Items(intDone).ImageKey = strKey
270:            intDone = intDone + 1
            Next
        End While
280:    Exit Sub

L0:
290:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.loadPagesThumbnailsFromPdfFile")
    End Sub

    ''' <summary>Sets the thumbnail size of both page lists from the settings (small, medium, large).</summary>
    Public Sub LoadPageThumbnailSize()
        On Error GoTo L0
        Dim sz As Size
        Select Case objGlobalSettings.intThumbnailChoice
            Case ThumbnailQuality.Large_128
                sz = picThumbnailMedium.Size
            Case ThumbnailQuality.XLarge_248
                sz = picThumbnailLarge.Size
            Case Else
                sz = picThumbnailSmall.Size
        End Select
        ' An image list can change its size only while it is empty.
        If ilPages.Images.Count = 0 Then ilPages.ImageSize = sz
        If ilPagesDoner.Images.Count = 0 Then ilPagesDoner.ImageSize = sz
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.LoadPageThumbnailSize")
    End Sub

    ''' <summary>Numbers the thumbnails 1..n in their order and shows the page count.</summary>
    Private Sub ReloadPdfPagesCaptions()
        On Error GoTo L0
        For Each itm As ListViewItem In lvPages.Items
            itm.Text = CStr(itm.Index + 1)
        Next
        If originalPdfDoc IsNot Nothing Then intTotalPdfPages = originalPdfDoc.Pages.Count
        updatePagesCount()
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.ReloadPdfPagesCaptions")
    End Sub

    ''' <summary>The open-file filter of the files that can be inserted.</summary>
    Private Function GetSupportedFileFilters() As String
        Return "Supported Files|" & SUPPORTED_FILES_FILTER & "|PDF Files (*.pdf)|*.pdf|All Files (*.*)|*.*"
    End Function
#End Region

#Region "Form settings"
    Private Sub IntializeUiSettings()
        On Error GoTo L0
        mSettings.objUISettings.ReadUIOrganizePdf()
        With mSettings.objUISettings
            If .OrganizePdf_Form_Width > 200 And .OrganizePdf_Form_Height > 200 Then
                Me.Size = New Size(.OrganizePdf_Form_Width, .OrganizePdf_Form_Height)
            End If
            If .OrganizePdf_WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Maximized
        End With
        LoadPageThumbnailSize()
        splitMain.Panel2Collapsed = True
        EnableButtonsControls(False)
        Me.Text = APP_TITLE & " - " & If(mLicense.blnRegistered, LANG_REGISTERED_EDITION, LANG_FREE_EDITION)
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.IntializeUiSettings")
    End Sub

    Private Sub SaveUiSettings()
        On Error GoTo L0
        With mSettings.objUISettings
            .OrganizePdf_WindowState = Me.WindowState
            If Me.WindowState = FormWindowState.Normal Then
                .OrganizePdf_Form_Width = Me.Width
                .OrganizePdf_Form_Height = Me.Height
            End If
            .SaveUIOrganizePdf()
        End With
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.SaveUiSettings")
    End Sub
#End Region

#Region "Page operations"
    ''' <summary>The selected page indexes in ascending order (the current page when none is selected).</summary>
    Private Function SelectedPageIndexes() As List(Of Integer)
        Dim lst As New List(Of Integer)
        For Each itm As ListViewItem In lvPages.SelectedItems
            lst.Add(itm.Index)
        Next
        If lst.Count = 0 AndAlso intCurrentPageNumber < lvPages.Items.Count Then lst.Add(intCurrentPageNumber)
        lst.Sort()
        If lst.Count > 0 Then intCurrentPageNumber = lst(0)
        Return lst
    End Function

    ''' <summary>Turns the thumbnail of an item by the angle (90, 180, 270), as a new image.</summary>
    Private Sub RotateThumbnail(ByVal itm As ListViewItem, ByVal intDegrees As Integer)
        If Not ilPages.Images.ContainsKey(itm.ImageKey) Then Exit Sub
        Dim img As Image = ilPages.Images(itm.ImageKey)
        Dim bmp As New Bitmap(img)
        Select Case intDegrees
            Case 90 : bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Case 180 : bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Case 270 : bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
        End Select
        Dim strKey As String = "r" & Guid.NewGuid().ToString("N")
        ilPages.Images.Add(strKey, bmp)
        itm.ImageKey = strKey
    End Sub

    ''' <summary>Rotates the selected pages clockwise by the given rotation.</summary>
    Friend Sub RotatePage(ByVal rotation As SelectPdf.PdfPageRotation)
        RotatePages(CInt(rotation), False)
    End Sub

    ''' <summary>Rotates the selected pages (or every page) clockwise by intDegrees.</summary>
    Friend Sub RotatePages(ByVal intDegrees As Integer, ByVal blnAllPages As Boolean)
10:     On Error GoTo L0
20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     Dim lstPages As List(Of Integer)
40:     If blnAllPages Then
50:         lstPages = Enumerable.Range(0, originalPdfDoc.Pages.Count).ToList()
        Else
60:         lstPages = SelectedPageIndexes()
        End If
70:     If lstPages.Count = 0 Then Exit Sub
80:     For Each intIndex As Integer In lstPages
90:         Dim pg As PdfPage = originalPdfDoc.Pages(intIndex)
100:        pg.Rotate = pg.Rotate + intDegrees
110:        If intIndex < lvPages.Items.Count Then RotateThumbnail(lvPages.Items(intIndex), ((intDegrees Mod 360) + 360) Mod 360)
        Next
120:    blnChangesMadeToPdf = True
130:    Exit Sub
L0:
140:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.RotatePage")
    End Sub

    ''' <summary>
    ''' Removes the selected pages after a confirmation. A document keeps at least one page, so
    ''' deleting every page is refused.
    ''' </summary>
    Friend Sub DeletePageFromPdf(Optional ByVal blnConfirm As Boolean = True)
10:     On Error GoTo L0
20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     Dim lstPages As List(Of Integer) = SelectedPageIndexes()
40:     If lstPages.Count = 0 Then Exit Sub
50:     If lstPages.Count >= originalPdfDoc.Pages.Count Then
60:         DisplayMessageInfo("A PDF document must keep at least one page. Select fewer pages to delete.")
70:         Exit Sub
        End If
80:     If blnConfirm Then
90:         If MsgBox("Delete " & lstPages.Count & " selected page(s)?", vbQuestion + vbYesNo, APP_TITLE) <> MsgBoxResult.Yes Then Exit Sub
        End If
100:    lvPages.BeginUpdate()
110:    For i As Integer = lstPages.Count - 1 To 0 Step -1
120:        originalPdfDoc.Pages.RemoveAt(lstPages(i))
130:        lvPages.Items.RemoveAt(lstPages(i))
        Next
140:    lvPages.EndUpdate()
150:    intCurrentPageNumber = Math.Min(lstPages(0), originalPdfDoc.Pages.Count - 1)
160:    blnChangesMadeToPdf = True
170:    ReloadPdfPagesCaptions()
180:    Exit Sub
L0:
190:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.DeletePageFromPdf")
    End Sub

    ''' <summary>Inserts a blank page, of the size of the current page, after the current page.</summary>
    Friend Sub AddBlankPage()
10:     On Error GoTo L0
20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     Dim lstPages As List(Of Integer) = SelectedPageIndexes()
40:     Dim intIndex As Integer = If(lstPages.Count > 0, lstPages(lstPages.Count - 1) + 1, originalPdfDoc.Pages.Count)
50:     Dim pg As PdfPage = originalPdfDoc.Pages.Insert(intIndex)
60:     If intIndex > 0 Then
70:         Dim prev As PdfPage = originalPdfDoc.Pages(intIndex - 1)
80:         pg.SetMediaBox(prev.Size.Width, prev.Size.Height)
        End If
90:     Dim strKey As String = "b" & Guid.NewGuid().ToString("N")
100:    ilPages.Images.Add(strKey, picThumbnailBlank.Image)
110:    Dim itm As New ListViewItem(CStr(intIndex + 1))
120:    itm.ImageKey = strKey
130:    itm.Name = strKey
140:    lvPages.Items.Insert(intIndex, itm)
150:    blnChangesMadeToPdf = True
160:    ReloadPdfPagesCaptions()
170:    Exit Sub
L0:
180:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.AddBlankPage")
    End Sub

    ''' <summary>
    ''' Asks for files (PDFs or any convertible file) and inserts all their pages after the
    ''' current page; non-PDF files are converted first. The pages are added by BackgroundWorker2.
    ''' </summary>
    Private Sub InsertPagesFromOtherDocs()
10:     On Error GoTo L0
20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     OFD.Filter = GetSupportedFileFilters()
40:     OFD.Multiselect = True
50:     OFD.FileName = ""
60:     If OFD.ShowDialog() <> DialogResult.OK Then Exit Sub
70:     Dim lstPages As List(Of Integer) = SelectedPageIndexes()
80:     InsertFilesAt(OFD.FileNames, If(lstPages.Count > 0, lstPages(lstPages.Count - 1) + 1, originalPdfDoc.Pages.Count))
90:     Exit Sub
L0:
100:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.InsertPagesFromOtherDocs")
    End Sub

    ''' <summary>Converts the files that are not PDFs, then starts the insertion at intIndex.</summary>
    Friend Sub InsertFilesAt(ByVal strFiles() As String, ByVal intIndex As Integer)
10:     On Error GoTo L0
20:     colNewFiles = New List(Of String)
30:     For Each strFile As String In strFiles
40:         If IsPdfFile(strFile) Then
50:             colNewFiles.Add(strFile)
60:         ElseIf IsSupportedSourceFileFormat(strFile) Then
70:             Dim strPdf As String = fncClearEndSlash(mFileHandling.GetWindowsTempPTPCFolder()) & "\" & GenerateRandomString(7) & ".pdf"
80:             strPdf = mMain.FileToPDF(strFile, strPdf, True, False, "")
90:             If strPdf <> "" AndAlso My.Computer.FileSystem.FileExists(strPdf) Then colNewFiles.Add(strPdf)
            End If
        Next
100:    If colNewFiles.Count = 0 Then Exit Sub
110:    IndexToInsertStart = intIndex
120:    pb.Visible = True
130:    BackgroundWorker2.RunWorkerAsync()
140:    Exit Sub
L0:
150:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.InsertFilesAt")
    End Sub

    ''' <summary>
    ''' Moves the pages at lstIndexes (thumbnails and document pages) so that they stand, in their
    ''' order, before the page that was at intTargetIndex (at the end for the page count).
    ''' </summary>
    Friend Sub MovePages(ByVal lstIndexes As List(Of Integer), ByVal intTargetIndex As Integer)
10:     On Error GoTo L0
20:     If originalPdfDoc Is Nothing OrElse lstIndexes Is Nothing OrElse lstIndexes.Count = 0 Then Exit Sub
30:     Dim intCount As Integer = lvPages.Items.Count
40:     Dim lstMoved As New List(Of Integer)
        For Each intIndex As Integer In lstIndexes
            If Not lstMoved.Contains(intIndex) Then lstMoved.Add(intIndex)
        Next
        lstMoved.Sort()
50:     Dim lstOrder As New List(Of Integer)
60:     Dim intInsertAt As Integer = intTargetIndex
        For intIndex As Integer = 0 To intCount - 1
            If Not lstMoved.Contains(intIndex) Then lstOrder.Add(intIndex)
            If lstMoved.Contains(intIndex) And intIndex < intTargetIndex Then intInsertAt -= 1
        Next
70:     intInsertAt = Math.Max(0, Math.Min(intInsertAt, lstOrder.Count))
80:     lstOrder.InsertRange(intInsertAt, lstMoved)

        ' Document pages: bring each page to its new place in turn.
90:     Dim lstCurrent As New List(Of Integer)
        For intIndex As Integer = 0 To intCount - 1
            lstCurrent.Add(intIndex)
        Next
100:    For intNewPos As Integer = 0 To intCount - 1
110:        Dim intPos As Integer = lstCurrent.IndexOf(lstOrder(intNewPos))
120:        If intPos <> intNewPos Then
130:            originalPdfDoc.Pages.Move(intPos, intNewPos)
140:            Dim intOld As Integer = lstCurrent(intPos)
150:            lstCurrent.RemoveAt(intPos)
160:            lstCurrent.Insert(intNewPos, intOld)
            End If
        Next

        ' Thumbnails in the same order.
170:    Dim arrItems(intCount - 1) As ListViewItem
        lvPages.Items.CopyTo(arrItems, 0)
180:    lvPages.BeginUpdate()
190:    lvPages.Items.Clear()
200:    For Each intOld As Integer In lstOrder
210:        lvPages.Items.Add(arrItems(intOld))
        Next
220:    For Each itm As ListViewItem In lvPages.Items
230:        itm.Selected = lstMoved.Contains(lstOrder(itm.Index))
        Next
240:    lvPages.EndUpdate()
250:    intCurrentPageNumber = intInsertAt
260:    blnChangesMadeToPdf = True
270:    ReloadPdfPagesCaptions()
280:    Exit Sub
L0:
290:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.MovePages")
    End Sub

    ''' <summary>Inserts the pages selected in the donor list at the first, last or current page.</summary>
    Private Sub InsertSelectedPagesToOriginalPdf(ByVal position As eInsertPosition)
10:     On Error GoTo L0
20:     If originalPdfDoc Is Nothing OrElse objPdfFileTobeAdded Is Nothing Then Exit Sub
30:     Select Case position
            Case eInsertPosition.FirstPage
40:             intCurrentPageNumber = 0
            Case eInsertPosition.LastPage
50:             intCurrentPageNumber = originalPdfDoc.Pages.Count
            Case Else
60:             Dim lst As List(Of Integer) = SelectedPageIndexes()
        End Select
70:     AddSelectedPagesFromDonerToOriginal()
80:     ReloadPdfPagesCaptions()
90:     Exit Sub
L0:
100:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.InsertSelectedPagesToOriginalPdf")
    End Sub

    ''' <summary>
    ''' Saves the document over the file it was opened from (with its password when it had one).
    ''' Needs a running trial or a licence.
    ''' </summary>
    Friend Sub SaveChangesToPdf()
10:     On Error GoTo L0
20:     If originalPdfDoc Is Nothing Then Exit Sub
30:     If originalPdfDoc.Pages.Count = 0 Then Exit Sub
40:     If mLicense.IsTrialOver() Then Exit Sub
50:     If strLoadedPdfFile = "" Then Exit Sub
60:     If intNewAttachmentsCount > 0 Then originalPdfDoc.PageMode = PdfPageMode.UseAttachments
70:     originalPdfDoc.Save(strLoadedPdfFile)
80:     blnChangesMadeToPdf = False
90:     updatePagesCount()
100:    Exit Sub
L0:
110:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.SaveChangesToPdf")
    End Sub
#End Region

#Region "Handlers"
    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        subOpenAttachmentFile()
    End Sub

    Private Sub ToolStripMenuItem9_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem9.Click
        SaveSelectedFiles()
    End Sub

    Private Sub SaaveAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaaveAllToolStripMenuItem.Click
        SaveAllFilesFromPdf()
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        SaveChangesToPdf()
    End Sub

    Private Sub cmdDeletePage_Click(sender As Object, e As EventArgs) Handles cmdDeletePage.Click
        DeletePageFromPdf()
    End Sub

    Private Sub BlankPageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BlankPageToolStripMenuItem.Click
        AddBlankPage()
    End Sub

    Private Sub FromFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FromFileToolStripMenuItem.Click
        InsertPagesFromOtherDocs()
    End Sub

    Private Sub cmdRotate180_Click(sender As Object, e As EventArgs) Handles cmdRotate180.Click
        RotatePages(180, False)
    End Sub

    Private Sub cmdRotate90CW_Click(sender As Object, e As EventArgs) Handles cmdRotate90CW.Click
        RotatePages(90, False)
    End Sub

    Private Sub cmdRotate90CCW_Click(sender As Object, e As EventArgs) Handles cmdRotate90CCW.Click
        RotatePages(270, False)
    End Sub

    Private Sub cmdRotate180All_Click(sender As Object, e As EventArgs) Handles cmdRotate180All.Click
        RotatePages(180, True)
    End Sub

    Private Sub cmdRotate90CWAll_Click(sender As Object, e As EventArgs) Handles cmdRotate90CWAll.Click
        RotatePages(90, True)
    End Sub

    Private Sub cmdRotate90CCWAll_Click(sender As Object, e As EventArgs) Handles cmdRotate90CCWAll.Click
        RotatePages(270, True)
    End Sub

    Private Sub BackgroundWorkerDoner_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorkerDoner.ProgressChanged
        On Error GoTo L0
        If TypeOf e.UserState Is mFileHandling.ProgressDialogUpdate Then
            Dim progress As mFileHandling.ProgressDialogUpdate = CType(e.UserState, mFileHandling.ProgressDialogUpdate)
            pb.Maximum = Math.Max(1, progress.Maximum)
            pb.Value = Math.Min(pb.Maximum, Math.Max(0, e.ProgressPercentage))
            UpdateOriginalFileCaption(progress.Text)
        End If
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.BackgroundWorkerDoner_ProgressChanged")
    End Sub

    Private Sub BackgroundWorkerDoner_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorkerDoner.RunWorkerCompleted
        On Error GoTo L0
        pb.Visible = False
        cmdDoneInsert.Enabled = True
        cmdChooseDoner.Enabled = True
        UpdateOriginalFileCaption("Pages of " & fncGetFileName(strInsertFromSourceFile) & " (" & intTotalPdfPagesDoner & "): select pages, then right-click or drag them into the document.")
        updateDonerContextMenus()
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.BackgroundWorkerDoner_RunWorkerCompleted")
    End Sub

    Private Sub lvPagesDoner_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvPagesDoner.SelectedIndexChanged
        UpdateOriginalFileCaption(lvPagesDoner.SelectedItems.Count & " page(s) of " & fncGetFileName(strInsertFromSourceFile) & " selected")
    End Sub

    Private Sub lvPages_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles lvPages.ItemDrag
        If lvPages.SelectedItems.Count = 0 Then Exit Sub
        Dim data As New DataObject()
        data.SetData(DRAG_FORMAT_PAGES, lvPages.SelectedItems.Cast(Of ListViewItem)().Select(Function(i) i.Index).ToList())
        lvPages.DoDragDrop(data, DragDropEffects.Move)
    End Sub

    Private Sub lvPagesDoner_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles lvPagesDoner.ItemDrag
        If lvPagesDoner.SelectedItems.Count = 0 Then Exit Sub
        Dim data As New DataObject()
        data.SetData(DRAG_FORMAT_DONER, True)
        lvPagesDoner.DoDragDrop(data, DragDropEffects.Copy)
    End Sub

    Private Sub lvPages_DragOver(sender As Object, e As DragEventArgs) Handles lvPages.DragOver, lvPages.DragEnter
        If e.Data.GetDataPresent(DRAG_FORMAT_PAGES) Then
            e.Effect = DragDropEffects.Move
        ElseIf e.Data.GetDataPresent(DRAG_FORMAT_DONER) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        targetIndex = DropIndex(e)
        lvPages.InsertionMark.Index = Math.Min(targetIndex, lvPages.Items.Count - 1)
        lvPages.InsertionMark.AppearsAfterItem = (targetIndex >= lvPages.Items.Count)
    End Sub

    ''' <summary>The index the dragged pages go before (the page count for the end).</summary>
    Private Function DropIndex(ByVal e As DragEventArgs) As Integer
        Dim pt As Point = lvPages.PointToClient(New Point(e.X, e.Y))
        Dim itm As ListViewItem = lvPages.GetItemAt(pt.X, pt.Y)
        If itm Is Nothing Then Return lvPages.Items.Count
        Dim rc As Rectangle = itm.GetBounds(ItemBoundsPortion.Entire)
        Return If(pt.X > rc.Left + rc.Width \ 2, itm.Index + 1, itm.Index)
    End Function

    Private Sub lvPages_DragLeave(sender As Object, e As EventArgs) Handles lvPages.DragLeave
        lvPages.InsertionMark.Index = -1
    End Sub

    Private Sub lvPages_DragDrop(sender As Object, e As DragEventArgs) Handles lvPages.DragDrop
        On Error GoTo L0
        lvPages.InsertionMark.Index = -1
        Dim intTarget As Integer = DropIndex(e)
        If e.Data.GetDataPresent(DRAG_FORMAT_PAGES) Then
            MovePages(CType(e.Data.GetData(DRAG_FORMAT_PAGES), List(Of Integer)), intTarget)
        ElseIf e.Data.GetDataPresent(DRAG_FORMAT_DONER) Then
            intCurrentPageNumber = intTarget
            AddSelectedPagesFromDonerToOriginal()
            ReloadPdfPagesCaptions()
        End If
        Exit Sub
L0:
        mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEditPdf.lvPages_DragDrop")
    End Sub
#End Region

End Class
