' Copies pages from a second PDF into the open document and keeps the page thumbnails in the
' form's ListView in step, and it also contains the page context menus, the sidebar splitter
' limits and small display helpers. Both copy paths do the same steps: collect the source page
' indexes in colNewPages, clone the pages into originalPdfDoc at IndexToInsertStart, add one
' thumbnail per page to ilPages, then rebuild lvPages with the new items spliced in and renumber
' every item. InsertFileToPdf opens the source file itself and reports progress through
' BackgroundWorker3. AddSelectedPagesFromDonerToOriginal takes the pages selected in lvPagesDoner
' from the already open objPdfFileTobeAdded.
Imports System.ComponentModel
Imports GemBox.Pdf
Imports PeldeNor.PdfOrganizer.mPDF

Partial Public Class frmMain
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Sorts ListView items by their Index turned into a string, so the order is textual: index 10
  ''' sorts before index 2.
  ''' </summary>
  Public Class ListViewItemComparer
    Implements System.Collections.IComparer
    Private col As Integer

    Public Sub New()
      col = 0
    End Sub

    Public Sub New(ByVal column As Integer)
      col = column
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
      Return String.Compare(CStr(CType(x, System.Windows.Forms.ListViewItem).Index), CStr(CType(y, System.Windows.Forms.ListViewItem).Index))
    End Function
  End Class
  ''' <summary>
  ''' Sorts ListView items by the numeric difference of their indexes, so index 2 comes before index
  ''' 10.
  ''' </summary>
  Private Class ListViewIndexComparer
    Implements System.Collections.IComparer
    Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare
      Return (CType(x, System.Windows.Forms.ListViewItem)).Index - (CType(y, System.Windows.Forms.ListViewItem)).Index
    End Function
  End Class

  ''' <summary>
  ''' Pairs a page's position before a reorder with its position after it.
  ''' </summary>
  Public Class cPage
    Public OldPageIndex As Integer
    Public NewPageIndex As Integer
  End Class

  ''' <summary>
  ''' Tells InsertSelectedPagesToOriginalPdf where donor pages go; the donor context menu passes
  ''' FirstPage, LastPage or CurrentPage.
  ''' </summary>
  Private Enum eInsertPosition
    FirstPage
    LastPage
    CurrentPage
    CustomPage
    AllNew
  End Enum

  ''' <summary>
  ''' Runs as the DoWork body of BackgroundWorker3. Before it runs, strNewPdfFileToBeInserted, its
  ''' open password, colNewPages (zero-based source page indexes) and IndexToInsertStart must be
  ''' set. If the source cannot be opened it returns without changing anything.
  ''' </summary>
  Private Sub InsertFileToPdf(e As DoWorkEventArgs)

    On Error GoTo Err_Handler

    Dim pg As PdfPage = Nothing
    Dim objPdf As PdfDocument = Nothing
    Dim strError As String = ""

    If mPDF.TryPasswordProtectedPDF(objPdf, strNewPdfFileToBeInserted, strPdfFileToBeInsertedOpenPassword, False) = False Then
      If strError <> "" Then MsgBox(strError, vbInformation)
      Exit Sub
    End If

    Dim strLoadedPdfFileName As String = ""
    Dim strMergingFileName As String = ""
    Dim strProg As String = ""
    Dim pgNum As Integer = 0
    Dim pg_count As Integer = 0
    Dim intTotalFilesToBeMerged As Integer = 0

    strMergingFileName = mFileHandling.fncGetFileName(strNewPdfFileToBeInserted)
    strLoadedPdfFileName = mFileHandling.fncGetFileName(strLoadedPdfFile)
    intTotalFilesToBeMerged = colNewPages.Count

    Dim lvitem As ListViewItem = Nothing

    Dim lstItems As New List(Of ListViewItem)
    Dim intIndex As Integer

    'Select All the items from ListView
    Dim lvNewItems As New List(Of ListViewItem)
    ' Snapshot of the current items, so the new items can be spliced in by position before the
    ' ListView is refilled.
    lvNewItems.AddRange(lvPages.Items.Cast(Of ListViewItem))

    lvPages.BeginUpdate()
    ' Walking colNewPages backwards and always inserting at the same index leaves the pages in
    ' forward order. With pages {2,5,7} and start 3: 7 goes to 3, then 5 pushes it to 4, then 2
    ' pushes both, which gives 2,5,7 at positions 3,4,5.
    For i As Integer = colNewPages.Count - 1 To 0 Step -1
      pg_count = pg_count + 1
      'Display progress
      If Me.BackgroundWorker3.CancellationPending = True Then
        e.Cancel = True
        Exit For
      Else
        strProg = "Please Wait... Inserting pages of " & strMergingFileName & " file to " & strLoadedPdfFileName & " (" & pg_count & " of " & intTotalFilesToBeMerged & ")"
        ' pg_count rises from 1 to the page total, so the progress text counts up while the loop
        ' runs backwards.
        Me.BackgroundWorker3.ReportProgress(pg_count, New mFileHandling.ControlWithText(strProg, intTotalFilesToBeMerged, False))
      End If

      pgNum = colNewPages.Item(i)
      pg = objPdf.Pages(pgNum)
      Me.originalPdfDoc.Pages.InsertClone(IndexToInsertStart, pg)

    Next

    'Insert the images of the rendered pages
    Dim intKeyIdex As Integer

    ' Thumbnails are added in forward order. Each new image is keyed by its 1-based position in
    ' ilPages, and that key is also used as the item's ImageKey and Name.
    For i As Integer = 0 To colNewPages.Count - 1
      pgNum = colNewPages.Item(i)

      ' The thumbnail for source page pgNum is taken from fInsertPages.ilPages at index pgNum + 1.
      Me.ilPages.Images.Add(Me.fInsertPages.ilPages.Images.Item(pgNum + 1))
      intKeyIdex = Me.ilPages.Images.Count - 1
      Me.ilPages.Images.SetKeyName(intKeyIdex, intKeyIdex + 1)
      ' The "p" caption is temporary, because every item is renumbered after the rebuild.
      lvitem = New ListViewItem(New String() {"p" & (IndexToInsertStart + i + 1).ToString})
      lvitem.ImageKey = intKeyIdex + 1
      lvitem.Name = intKeyIdex + 1
      lstItems.Add(lvitem)

    Next

    lvNewItems.InsertRange(IndexToInsertStart, lstItems)
    ' The ListView is cleared and refilled from the spliced list, which shifts the items after the
    ' insertion point without moving them one by one.
    lvPages.Items.Clear()
    lvPages.Items.AddRange(lvNewItems.ToArray)

    ' Captions become 1-based positions, so items after the insertion point are numbered again.
    For Each itm As ListViewItem In lvPages.Items
      itm.Text = itm.Index + 1
    Next
    Me.blnChangesMadeToPdf = True

    lvPages.EndUpdate()

    lstItems.Clear()
    lstItems = Nothing
    lvNewItems.Clear()
    lvNewItems = Nothing

    ' colNewPages is set to Nothing, so the next insert must build a new list.
    colNewPages.Clear()
    colNewPages = Nothing

    objPdf.Close()
    objPdf = Nothing

    ' The page count is read again from the document and not added up, so it matches what was
    ' really cloned.
    Me.intTotalPdfPages = Me.originalPdfDoc.Pages.Count

Exit_Handler:
    Exit Sub

Err_Handler:

    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.InsertFileToPdf")

    Resume Exit_Handler

  End Sub

  Private Sub cmdInsertPage_ButtonClick(sender As Object, e As EventArgs) Handles cmdInsertPage.ButtonClick
    Me.InsertPagesFromOtherDocAdvanced()
  End Sub

  ''' <summary>
  ''' Shows the loaded file name and the current page total, so call it after intTotalPdfPages
  ''' changes.
  ''' </summary>
  Private Sub updatePagesCount()
    Dim strDisplay As String = ""

    strDisplay = "Original PDF : " & mFileHandling.fncGetFileName(Me.strLoadedPdfFile) & " (" & Me.intTotalPdfPages & " pages)"
    Me.lblFile.Text = strDisplay

  End Sub

  Private Sub updateDonerContextMenus()

    ' intCurrentPageNumber is zero-based, so 1 is added for the menu text; the "th" suffix is
    ' fixed for every number.
    Me.InsertAtChosenPageOfXXpdfToolStripMenuItem.Text = "Insert at " & (intCurrentPageNumber + 1).ToString & "th page of " & mFileHandling.fncGetFileName(Me.strLoadedPdfFile)

    Me.INsertAtFirstPageOfXXpdfToolStripMenuItem.Text = "Insert at First page of " & mFileHandling.fncGetFileName(Me.strLoadedPdfFile)

    Me.INsertAtLastPageOfXXpdfToolStripMenuItem.Text = "Insert at Last page of " & mFileHandling.fncGetFileName(Me.strLoadedPdfFile)

  End Sub

  Private Sub ViewPDFPageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewPDFPageToolStripMenuItem.Click
    Me.PreViewPdfPage()
  End Sub

  Private Sub lvPagesDoner_DoubleClick(sender As Object, e As EventArgs) Handles lvPagesDoner.DoubleClick
    Me.PreViewPdfPageDoner()
  End Sub

  ''' <summary>
  ''' Previews a donor page only when exactly one donor item is selected. The item's Index is used
  ''' as the page index, so the donor list must stay in document page order.
  ''' </summary>
  Private Sub PreViewPdfPageDoner()


    On Error GoTo Err_Handler

    If Me.objPdfFileTobeAdded Is Nothing Then Exit Sub
    If Me.lvPagesDoner.Items.Count = 0 Then Exit Sub
    If Me.lvPagesDoner.SelectedItems Is Nothing Then Exit Sub
    If Me.lvPagesDoner.SelectedItems.Count = 0 Then Exit Sub
    If Me.lvPagesDoner.SelectedItems.Count > 1 Then Exit Sub

    Dim intPageNum As Integer = 0

    If Me.lvPagesDoner.SelectedItems.Count = 1 Then
      intPageNum = Me.lvPagesDoner.SelectedItems(0).Index
      ViewPdfPage(Me.objPdfFileTobeAdded, intPageNum, mFileHandling.fncGetFileName(Me.strInsertFromSourceFile))
    End If

Exit_Handler:
    Exit Sub

Err_Handler:

    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.PreViewPdfPageDoner")
    Resume Exit_Handler

  End Sub

  Private Sub ViewPDFPageToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ViewPDFPageToolStripMenuItem1.Click
    Me.PreViewPdfPageDoner()
  End Sub


  Private Sub InsertAtChosenPageOfXXpdfToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertAtChosenPageOfXXpdfToolStripMenuItem.Click
    Me.InsertSelectedPagesToOriginalPdf(eInsertPosition.CurrentPage)
  End Sub

  Private Sub INsertAtFirstPageOfXXpdfToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles INsertAtFirstPageOfXXpdfToolStripMenuItem.Click
    Me.InsertSelectedPagesToOriginalPdf(eInsertPosition.FirstPage)
  End Sub

  Private Sub INsertAtLastPageOfXXpdfToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles INsertAtLastPageOfXXpdfToolStripMenuItem.Click
    Me.InsertSelectedPagesToOriginalPdf(eInsertPosition.LastPage)
  End Sub

  Private Sub cmdChooseDoner_Click(sender As Object, e As EventArgs) Handles cmdChooseDoner.Click
    Me.InsertPagesFromOtherDocAdvanced()
  End Sub

  Private Sub InsertPagesFromFileAdvancedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertPagesFromFileAdvancedToolStripMenuItem.Click
    Me.InsertPagesFromOtherDocAdvanced()
  End Sub

  ''' <summary>
  ''' On right-click, sets which context-menu entries show for the current selection: all with one
  ''' page, none with no page, and with several pages only insert, delete and save, because view and
  ''' rotate work on one page.
  ''' </summary>
  Private Sub lvPages_MouseDown(sender As Object, e As MouseEventArgs) Handles lvPages.MouseDown

    On Error GoTo Err_Handler

    If Me.lvPages.SelectedItems Is Nothing Then Exit Sub

    If e.Button <> Windows.Forms.MouseButtons.Right Then
      'do nothing at this stage (if you want to show different menu)
    Else
      If Me.lvPages.SelectedItems.Count = 1 Then
        Me.ViewPDFPageToolStripMenuItem.Visible = True
        Me.ToolStripMenuItem12.Visible = True
        Me.RotateToolStripMenuItem.Visible = True
        Me.Rotate90CCWToolStripMenuItem.Visible = True
        Me.ToolStripMenuItem4.Visible = True
        Me.InsertPagesFromFileAdvancedToolStripMenuItem.Visible = True
        Me.InsertPagesFromOtherDocumentsToolStripMenuItem.Visible = True
        Me.InsertBlankPageToolStripMenuItem.Visible = True
        Me.InsertWebPagesToolStripMenuItem.Visible = True
        Me.DeleteSelectedPagesToolStripMenuItem.Visible = True
        Me.ToolStripMenuItem3.Visible = True
        Me.ToolStripMenuItem5.Visible = True
        Me.SaveToolStripMenuItem1.Visible = True
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem.Visible = True

      ElseIf Me.lvPages.SelectedItems.Count = 0 Then
        Me.ViewPDFPageToolStripMenuItem.Visible = False
        Me.ToolStripMenuItem12.Visible = False
        Me.RotateToolStripMenuItem.Visible = False
        Me.Rotate90CCWToolStripMenuItem.Visible = False
        Me.ToolStripMenuItem4.Visible = False
        Me.InsertPagesFromFileAdvancedToolStripMenuItem.Visible = False
        Me.InsertPagesFromOtherDocumentsToolStripMenuItem.Visible = False
        Me.InsertBlankPageToolStripMenuItem.Visible = False
        Me.InsertWebPagesToolStripMenuItem.Visible = False
        Me.DeleteSelectedPagesToolStripMenuItem.Visible = False
        Me.ToolStripMenuItem3.Visible = False
        Me.ToolStripMenuItem5.Visible = False
        Me.SaveToolStripMenuItem1.Visible = False
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem.Visible = False

      Else
        Me.ViewPDFPageToolStripMenuItem.Visible = False
        Me.ToolStripMenuItem12.Visible = False
        Me.RotateToolStripMenuItem.Visible = False
        Me.Rotate90CCWToolStripMenuItem.Visible = False
        Me.ToolStripMenuItem4.Visible = False
        Me.InsertPagesFromFileAdvancedToolStripMenuItem.Visible = True
        Me.InsertPagesFromOtherDocumentsToolStripMenuItem.Visible = True
        Me.InsertBlankPageToolStripMenuItem.Visible = True
        Me.InsertWebPagesToolStripMenuItem.Visible = True
        Me.DeleteSelectedPagesToolStripMenuItem.Visible = True
        Me.ToolStripMenuItem3.Visible = True
        Me.ToolStripMenuItem5.Visible = True
        Me.SaveToolStripMenuItem1.Visible = True
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem.Visible = True
      End If
    End If

Exit_Handler:
    Exit Sub

Err_Handler:

    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.lvPages_MouseDown")
    Resume Exit_Handler

  End Sub

  ''' <summary>
  ''' Same rule for the donor list: view needs exactly one selected page, and the three insert
  ''' entries need at least one.
  ''' </summary>
  Private Sub lvPagesDoner_MouseDown(sender As Object, e As MouseEventArgs) Handles lvPagesDoner.MouseDown

    On Error GoTo Err_Handler

    If Me.lvPagesDoner.SelectedItems Is Nothing Then Exit Sub

    If e.Button <> Windows.Forms.MouseButtons.Right Then
      'do nothing at this stage (if you want to show different menu)
    Else
      If Me.lvPagesDoner.SelectedItems.Count = 1 Then
        Me.ViewPDFPageToolStripMenuItem1.Visible = True
        Me.ToolStripMenuItem13.Visible = True
        Me.InsertAtChosenPageOfXXpdfToolStripMenuItem.Visible = True
        Me.INsertAtFirstPageOfXXpdfToolStripMenuItem.Visible = True
        Me.INsertAtLastPageOfXXpdfToolStripMenuItem.Visible = True

      ElseIf Me.lvPagesDoner.SelectedItems.Count = 0 Then
        Me.ViewPDFPageToolStripMenuItem1.Visible = False
        Me.ToolStripMenuItem13.Visible = False
        Me.InsertAtChosenPageOfXXpdfToolStripMenuItem.Visible = False
        Me.INsertAtFirstPageOfXXpdfToolStripMenuItem.Visible = False
        Me.INsertAtLastPageOfXXpdfToolStripMenuItem.Visible = False

      Else
        Me.ViewPDFPageToolStripMenuItem1.Visible = False
        Me.ToolStripMenuItem13.Visible = False
        Me.InsertAtChosenPageOfXXpdfToolStripMenuItem.Visible = True
        Me.INsertAtFirstPageOfXXpdfToolStripMenuItem.Visible = True
        Me.INsertAtLastPageOfXXpdfToolStripMenuItem.Visible = True

      End If


    End If

Exit_Handler:
    Exit Sub

Err_Handler:

    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.lvPagesDoner_MouseDown")
    Resume Exit_Handler

  End Sub

  ''' <summary>
  ''' Turns the main document buttons on or off together, for example while a document is loaded or
  ''' closed.
  ''' </summary>
  Private Sub EnableButtonsControls(blnEnable As Boolean)

    Me.cmdSavePdf.Enabled = blnEnable
    Me.cmdClosePdf.Enabled = blnEnable

    Me.cmdShowAttachments.Enabled = blnEnable

    Me.cmdRotate.Enabled = blnEnable
    Me.cmdInsertPage.Enabled = blnEnable
    Me.cmdDeletePage.Enabled = blnEnable
    Me.cmdReset.Enabled = blnEnable

  End Sub

  ''' <summary>
  ''' Keeps the right panel at least 200 pixels and the left panel at least 360. The right panel is
  ''' checked first: with a 1000-pixel split and the right panel at 150, the distance becomes 800.
  ''' Nothing is done while panel 2 is collapsed.
  ''' </summary>
  Private Sub splitMain_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splitMain.SplitterMoved

    If Me.splitMain.Panel2Collapsed = True Then Exit Sub

    If Me.tlpRight.Width < 200 Then
      Me.splitMain.SplitterDistance = Me.splitMain.Width - 200
    ElseIf Me.tlpLeft.Width < 360 Then
      Me.splitMain.SplitterDistance = 360
    End If

  End Sub

  Private Sub splitMain_SplitterMoving(sender As Object, e As SplitterCancelEventArgs) Handles splitMain.SplitterMoving

  End Sub

  ''' <summary>
  ''' Copies the selected donor pages into the original at the current page, on the UI thread and
  ''' without a worker. It reuses the same colNewPages and IndexToInsertStart fields as
  ''' InsertFileToPdf, so the two must not run at the same time.
  ''' </summary>
  Private Sub AddSelectedPagesFromDonerToOriginal()

    'Control here :  Copy Pages from Another PDF


    On Error GoTo err_Handler

    IndexToInsertStart = Me.intCurrentPageNumber
    Dim pg_count As Integer = 0
    Dim pgNum As Integer = 0
    Dim pg As PdfPage = Nothing

    Dim lvItem As ListViewItem = Nothing
    Dim lstItems As New List(Of ListViewItem)

    colNewPages = New List(Of Integer)

    'Select All the items from ListView
    Dim lvNewItems As New List(Of ListViewItem)
    lvNewItems.AddRange(lvPages.Items.Cast(Of ListViewItem))

    lvPages.BeginUpdate()

    ' Selected donor indexes are collected in the order the ListView lists them, and each donor
    ' item is marked as added in its caption.
    For Each lv As ListViewItem In lvPagesDoner.SelectedItems
      Me.colNewPages.Add(lv.Index)
      lv.Text = (lv.Index + 1) & " (Added)"
    Next

    ' With nothing selected the method returns before any page is cloned.
    If colNewPages.Count = 0 Then
      Exit Sub
    End If

    ' The reverse loop with a fixed insertion index keeps the selected pages in their donor order,
    ' as in InsertFileToPdf.
    For i As Integer = colNewPages.Count - 1 To 0 Step -1

      pg_count = pg_count + 1

      pgNum = colNewPages.Item(i)
      pg = Me.objPdfFileTobeAdded.Pages(pgNum)
      Me.originalPdfDoc.Pages.InsertClone(IndexToInsertStart, pg)

    Next

    'Insert the images of the rendered pages
    Dim intKeyIdex As Integer

    For i As Integer = 0 To colNewPages.Count - 1
      pgNum = colNewPages.Item(i)

      ' Donor thumbnails are read from ilPagesDoner with the same pgNum + 1 offset.
      Me.ilPages.Images.Add(Me.ilPagesDoner.Images.Item(pgNum + 1))
      intKeyIdex = Me.ilPages.Images.Count - 1
      Me.ilPages.Images.SetKeyName(intKeyIdex, intKeyIdex + 1)

      lvItem = New ListViewItem(New String() {"p" & (IndexToInsertStart + i + 1).ToString})

      lvItem.ImageKey = intKeyIdex + 1
      lvItem.Name = intKeyIdex + 1
      lstItems.Add(lvItem)

    Next

    lvNewItems.InsertRange(IndexToInsertStart, lstItems)
    lvPages.Items.Clear()
    lvPages.Items.AddRange(lvNewItems.ToArray)

    For Each itm As ListViewItem In lvPages.Items
      itm.Text = itm.Index + 1
    Next

    lvPages.EndUpdate()

    lstItems.Clear()
    lstItems = Nothing
    lvNewItems.Clear()
    lvNewItems = Nothing

    colNewPages.Clear()
    colNewPages = Nothing

    ' The count, the changed flag and the label are all updated here, unlike the background path,
    ' which leaves the label to its caller.
    Me.intTotalPdfPages = originalPdfDoc.Pages.Count
    Me.blnChangesMadeToPdf = True
    updatePagesCount()

    ' lvItem still holds the last item made in the thumbnail loop, so the view scrolls to the last
    ' inserted page.
    lvPages.FocusedItem = lvItem
    lvPages.EnsureVisible(lvItem.Index)

Exit_Handler:
    Exit Sub

err_Handler:

    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmEditPdf.AddSelectedPagesFromDonerToOriginal")
    Resume Exit_Handler

  End Sub
End Class
