' Supports a form that organizes PDF pages: it scrolls the page list while the pointer rests near
' its top or bottom edge, closes or resets the loaded PDF, and builds page thumbnails from a
' background worker. ShowPages first fills lvPages with placeholder items for every page, then
' rasterizes the file in batches of up to 300 pages while reporting progress, and finally reopens
' the document to set the page counts and enable the controls. cmdClosePdf_Click and ResetAll
' clear the same shared fields, such as originalPdfDoc, the image lists and blnChangesMadeToPdf,
' that ShowPages fills.
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports PeldeNor.PdfOrganizer.Utils

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents ilPagesDoner As System.Windows.Forms.ImageList

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim p As Point = MousePosition
        Dim client_p As Point = Me.lvPages.PointToClient(p)
        ' The edge band is two font heights tall; with a 13-pixel font and a 400-pixel client
        ' area, Y below 26 scrolls up and Y above 374 scrolls down.
        Dim trigger_zone As Integer = Me.lvPages.Font.Height * 2

        If client_p.Y < trigger_zone Then
            ' A wParam of 0 is the Win32 SB_LINEUP code. A pointer above the control gives a
            ' negative Y, so it also scrolls up.
            SendMessage(Me.lvPages.Handle, WM_VSCROLL, CType(0, IntPtr), IntPtr.Zero)
        ElseIf client_p.Y > Me.lvPages.ClientSize.Height - trigger_zone Then
            ' A wParam of 1 is SB_LINEDOWN, which scrolls the list down by one line.
            SendMessage(Me.lvPages.Handle, WM_VSCROLL, CType(1, IntPtr), IntPtr.Zero)
        Else
            ' Once the pointer is back in the middle band the timer turns itself off, so scrolling
            ' stops until the timer is enabled again.
            Timer1.Enabled = False
        End If
    End Sub

    Private Const CONST_ATTACHMENTS As String = "Attachments"

    Private Sub cmdClosePdf_Click(sender As Object, e As EventArgs) Handles cmdClosePdf.Click
        ' This label is passed to the global error handler together with Erl, the numeric line
        ' label where the error happened.
        Const THIS_PROC As String = "frmEditPdf.cmdClosePdf_Click"

10:     On Error GoTo THIS_PROC_ERROR
        ' Closes both the main document and objPdfFileTobeAdded and empties every list and image
        ' list, returning the form to its no-file state.
        With Me
            .ilPagesRotated.Images.Clear()
20:         .cmdShowAttachments.Text = CONST_ATTACHMENTS
30:         .cmdShowAttachments.CheckState = CheckState.Unchecked
            blnChangesMadeToPdf = False
40:         .splitMain.Panel2Collapsed = True
50:         .lvAttachments.Items.Clear()
60:         .ilFiles.Images.Clear()
70:         .lvPages.Items.Clear()
80:         .ilPages.Images.Clear()
90:         OpenPassword = ""
100:        .strPdfFile = ""
110:        Me.intTotalPdfPages = 0
120:        If Not Me.originalPdfDoc Is Nothing Then
130:            Me.originalPdfDoc.Close()
140:            Me.originalPdfDoc = Nothing
150:        End If
160:        .strInsertFromSourceFile = ""
170:        .lvPagesDoner.Items.Clear()
180:        .ilPagesDoner.Images.Clear()
190:        If Not Me.objPdfFileTobeAdded Is Nothing Then
200:            Me.objPdfFileTobeAdded.Close()
210:            Me.objPdfFileTobeAdded = Nothing
220:        End If
            ' These last two steps run only if nothing above raised an error, because an error
            ' jumps straight to the exit label.
            .lblFile.Text = "Choose a PDF file to organize. Click 'Open PDF' button"
            EnableButtonsControls(False)
230:    End With

THIS_PROC_EXIT:
240:    Exit Sub

THIS_PROC_ERROR:
250:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, THIS_PROC)
        Resume THIS_PROC_EXIT
    End Sub

    ''' <summary>
    ''' Resets less than cmdClosePdf_Click does: it keeps the password, the file label, the donor
    ''' list and the button state, but also drops dicItemsSorted and colNewFiles and hides the
    ''' progress bar.
    ''' </summary>
    Private Sub ResetAll()
        Const THIS_PROC As String = "frmEditPdf.ResetAll"

10:     On Error GoTo THIS_PROC_ERROR
20:     blnChangesMadeToPdf = False
30:     If Not Me.originalPdfDoc Is Nothing Then
40:         Me.originalPdfDoc.Close()
50:     End If
60:     Me.originalPdfDoc = Nothing

70:     If Not Me.dicItemsSorted Is Nothing Then
80:         Me.dicItemsSorted.Clear()
90:     End If
100:    Me.dicItemsSorted = Nothing

        ' The Count checks skip the Clear call when a list is already empty.
        With Me
110:        If .lvPages.Items.Count > 0 Then
120:            .lvPages.Items.Clear()
130:        End If
140:        If .ilPages.Images.Count > 0 Then
150:            .ilPages.Images.Clear()
160:        End If
170:        If .ilPagesRotated.Images.Count > 0 Then
180:            .ilPagesRotated.Images.Clear()
190:        End If
200:        Me.colNewFiles = Nothing
210:        .pb.Visible = False
        End With

THIS_PROC_EXIT:
220:    Exit Sub

THIS_PROC_ERROR:
230:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, THIS_PROC)
        Resume THIS_PROC_EXIT
    End Sub

    Private Sub UpdateOriginalFileCaption(ByVal strInsertPagesInfo As String)
        ' The text goes to lblTip even though the method name mentions a caption.
        lblTip.Text = strInsertPagesInfo
    End Sub

    ''' <summary>
    ''' Takes the worker's DoWorkEventArgs so it can set e.Cancel when BackgroundWorker1 reports a
    ''' pending cancellation between batches.
    ''' </summary>
    Private Sub ShowPages(ByVal e As DoWorkEventArgs)
        Const THIS_PROC As String = "frmEditPdf.ShowPages"

10:     On Error GoTo THIS_PROC_ERROR
20:     pb.Visible = True
30:     blnChangesMadeToPdf = False
40:     lvPages.ListViewItemSorter = New ListViewIndexComparer
50:     lvPages.Tag = strLoadedPdfFile
60:     Dim intThumbnailBatchPageCount As Integer = 1
70:     Dim intstartPageNo As Integer = 0
80:     Dim thumbnailer As New SelectPdf.PdfRasterizer
        ' Every page item starts with image key "0", this default thumbnail. If the password check
        ' fails, the method exits with only these placeholders and the buttons stay disabled.
        ilPages.Images.Add("0", GetDefaultThumbnailPageKey())
100:    Dim item As ListViewItem = Nothing

110:    Dim items As New List(Of ListViewItem)()

120:    For intOriginalPage As Integer = 1 To intOriginalTotalPages
130:        item = New ListViewItem(intOriginalPage)
140:        item.ImageKey = "0"
150:        item.Name = intOriginalPage
160:        items.Add(item)
170:    Next

180:    lvPages.Items.AddRange(items.ToArray)
190:    items.Clear()
200:    items = Nothing

210:    Dim strError As String = ""
220:    If Not TryPasswordProtectedPDF_selectPdf(thumbnailer, strLoadedPdfFile, OpenPassword, strError) Then Exit Sub

270:    Dim dblPages As Decimal = intOriginalTotalPages / 300
280:    Dim dblThumbNailsDeviation As Integer = Decimal.Ceiling(dblPages)
290:    thumbnailer.Resolution = GetThumbnailDpi()
300:    thumbnailer.ImagesFormat = PDF_PAGE_FORMAT
310:    thumbnailer.ColorSpace = 0

320:    Dim intCumulativePageNo As Integer = 0
330:    Dim intPageDeviation As Integer = 0
350:    Dim strMessage As String = ""
360:    For intLoop As Integer = 1 To dblThumbNailsDeviation
370:        If BackgroundWorker1.CancellationPending Then
                ' Indicate that the task was canceled
380:            e.Cancel = True
400:            Exit For
410:        End If

420:        If dblThumbNailsDeviation = 1 Then
430:            intPageDeviation = intOriginalTotalPages
440:        ElseIf intLoop = dblThumbNailsDeviation Then
450:            intPageDeviation = intOriginalTotalPages - (300 * (intLoop - 1))
460:        Else
470:            intPageDeviation = 300
480:        End If

490:        strMessage = "Please Wait... Generating Thumbnail Pages : " & intCumulativePageNo + intPageDeviation & " of " & CStr(intOriginalTotalPages)

500:        BackgroundWorker1.ReportProgress(intCumulativePageNo + intPageDeviation, New mFileHandling.ProgressDialogUpdate(strMessage, intOriginalTotalPages))

510:        intThumbnailBatchPageCount = intstartPageNo + 1
520:        intstartPageNo = intstartPageNo + intPageDeviation
530:        If LoadPagesInBatch(strLoadedPdfFile, thumbnailer, intThumbnailBatchPageCount, intstartPageNo, intCumulativePageNo) Then
540:            Exit For
550:        End If
570:    Next

580:    updatePagesCount()
590:    blnLoaded = True
600:    thumbnailer = Nothing

610:    TryPasswordProtectedPDF(originalPdfDoc, strLoadedPdfFile, OpenPassword, False)
        ' The page count is read again from the reopened document and copied to intTotalPdfPages.
        ' With 650 pages the batch loop ran Ceiling(650/300) = 3 times, over pages 1–300, 301–600
        ' and 601–650. With zero pages the loop does not run.
        intOriginalTotalPages = originalPdfDoc.Pages.Count
620:    Me.intTotalPdfPages = intOriginalTotalPages
630:    Call updateDonerContextMenus()
640:    EnableButtonsControls(True)

THIS_PROC_EXIT:
650:    Exit Sub

' The handler reports the error, then Resume jumps to the exit label.
THIS_PROC_ERROR:
660:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, THIS_PROC)
        Resume THIS_PROC_EXIT
    End Sub
End Class
