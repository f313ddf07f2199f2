Imports System.Drawing.Imaging
Imports GemBox.Pdf
Imports GemBox.Pdf.Content

''' <summary>
''' Image to PDF: each image (or each frame of a TIFF) becomes one page of the paper size chosen
''' in the settings, the image scaled down to fit inside 36 pt margins and centred.
''' </summary>
Public Module mImageToPdfPages

    ''' <summary>Width and height in points of a paper size of the settings list (ePaperSize).</summary>
    Public Function GetPaperSizePoints(ByVal intPaperSize As Integer, ByVal intPaperOrientation As Integer) As SizeF
        Dim sz As SizeF
        Select Case intPaperSize
            Case ePaperSize.Letter : sz = New SizeF(612, 792)
            Case ePaperSize.Legal : sz = New SizeF(612, 1008)
            Case ePaperSize.A2 : sz = New SizeF(1191, 1684)
            Case ePaperSize.A3 : sz = New SizeF(842, 1191)
            Case ePaperSize.A5 : sz = New SizeF(420, 595)
            Case ePaperSize.A6 : sz = New SizeF(298, 420)
            Case ePaperSize.B4 : sz = New SizeF(709, 1001)
            Case ePaperSize.B5 : sz = New SizeF(499, 709)
            Case ePaperSize.Tabloid : sz = New SizeF(792, 1224)
            Case Else : sz = New SizeF(595, 842)
        End Select
        If intPaperOrientation = ePaperOrientation.Landscape Then sz = New SizeF(sz.Height, sz.Width)
        Return sz
    End Function

    Private Sub AddImagePage(ByVal objPdf As PdfDocument, ByVal img As Image, ByVal intPaperSize As Integer, ByVal intPaperOrientation As Integer)
        Dim sz As SizeF = GetPaperSizePoints(intPaperSize, intPaperOrientation)
        Dim pg As PdfPage = objPdf.Pages.Add()
        pg.SetMediaBox(sz.Width, sz.Height)
        ' Image size in points from its resolution (96 dpi when it has none).
        Dim dpiX As Single = If(img.HorizontalResolution > 1, img.HorizontalResolution, 96)
        Dim dpiY As Single = If(img.VerticalResolution > 1, img.VerticalResolution, 96)
        Dim w As Double = img.Width * 72.0 / dpiX
        Dim h As Double = img.Height * 72.0 / dpiY
        Dim scale As Double = Math.Min(1.0, Math.Min((sz.Width - 72) / w, (sz.Height - 72) / h))
        w *= scale : h *= scale
        pg.Content.DrawImage(PdfImage.FromImage(img), New PdfPoint((sz.Width - w) / 2, (sz.Height - h) / 2), New PdfSize(w, h))
    End Sub

    ''' <summary>Writes strImageFile as a one-page PDF. Returns True when the PDF was written.</summary>
    Public Function ImageToPDF(ByVal strImageFile As String, ByVal strOutputFile As String, ByVal strTitle As String, ByVal intPaperSize As Integer, ByVal intPaperOrientation As Integer) As Boolean
10:     On Error GoTo L0
20:     If Not My.Computer.FileSystem.FileExists(strImageFile) Then Return False
30:     Dim objPdf As New PdfDocument
40:     Using img As Image = Image.FromFile(strImageFile)
50:         AddImagePage(objPdf, img, intPaperSize, intPaperOrientation)
        End Using
60:     objPdf.Save(strOutputFile)
70:     objPdf.Close()
80:     Return My.Computer.FileSystem.FileExists(strOutputFile)
L0:
90:     subGlobalErrorHandler(Err.Description & vbCrLf & "file=" & strImageFile, Err.Number, Erl, "mImageToPdfPages.ImageToPDF")
    End Function

    ''' <summary>Writes every frame of a TIFF as one page. Returns True when the PDF was written.</summary>
    Public Function ConvertMultipageTifftoPdf(ByVal strTiffFile As String, ByVal strOutputFile As String, ByVal intPaperSize As Integer, ByVal intPaperOrientation As Integer, ByVal strTitle As String, ByVal intReserved As Integer) As Boolean
10:     On Error GoTo L0
20:     If Not My.Computer.FileSystem.FileExists(strTiffFile) Then Return False
30:     Dim objPdf As New PdfDocument
40:     Using img As Image = Image.FromFile(strTiffFile)
50:         Dim intFrames As Integer = img.GetFrameCount(FrameDimension.Page)
60:         For intFrame As Integer = 0 To intFrames - 1
70:             img.SelectActiveFrame(FrameDimension.Page, intFrame)
80:             Using frame As New Bitmap(img)
90:                 AddImagePage(objPdf, frame, intPaperSize, intPaperOrientation)
                End Using
            Next
        End Using
100:    objPdf.Save(strOutputFile)
110:    objPdf.Close()
120:    Return My.Computer.FileSystem.FileExists(strOutputFile)
L0:
130:    subGlobalErrorHandler(Err.Description & vbCrLf & "file=" & strTiffFile, Err.Number, Erl, "mImageToPdfPages.ConvertMultipageTifftoPdf")
    End Function

End Module
