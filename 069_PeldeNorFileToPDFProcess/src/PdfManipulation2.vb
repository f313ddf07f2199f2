Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports PeldeNor.FileToPDFHelper.mDir
Imports PeldeNor.FileToPDFHelper.mErrorHandling
Imports PeldeNor.FileToPDFHelper.mFileHandling
Imports SelectPdf
Imports PeldeNor.FileToPDFHelper.mSettings
Imports PeldeNor.FileToPDFHelper.mFileExtension

''' <summary>
''' Erl reports the numeric label of the failing statement to subGlobalErrorHandler, so labels
''' inside a method must stay unique and numeric.
''' </summary>
Public Class PdfManipulation2


    ''' <summary>
    ''' Every ".PASSWORD" in the source path is removed before opening, so a caller can pass the
    ''' marked name and the unmarked file is read.
    ''' </summary>
    Public Sub SetSecurityPasswords(sourcePdf As String, outputPdf As String, PDFSecurity As sPDFSecurity)

        ' Set PDF Security

10:     On Error GoTo L0

        Const replaceWith As String = ""
        Dim mtPDF As PdfSecurityManager
30:     sourcePdf = Replace(sourcePdf, ".PASSWORD", replaceWith)

70:     mtPDF = New PdfSecurityManager()

        '' First set the passwords
80:     If mPDFMerger.TryPasswordProtectedPDF(mtPDF, sourcePdf) = False Then
        Else
            ' This branch runs only when TryPasswordProtectedPDF returns True; otherwise outputPdf
            ' is not written, though the manager is still closed.
            With PDFSecurity
                ' remember that PermissionsPassword cannot be null or empty.
110:            mtPDF.OwnerPassword = .strPermissionsPassword
120:            mtPDF.UserPassword = .strOpenPassword
130:            mtPDF.CanAssembleDocument = .blnAllowAssembly
140:            mtPDF.CanCopyContent = .blnAllowCopy
150:            mtPDF.CanEditAnnotations = .blnAllowAnnotation
160:            mtPDF.CanEditContent = .blnAllowChanges
170:            mtPDF.CanFillFields = .blnAllowFormFilling
180:            mtPDF.CanPrint = .blnAllowPrinting
190:            mtPDF.CanAccessibilityCopyContent = .blnAllowAccessibility
            End With
200:        mtPDF.Save(outputPdf)
        End If

210:    mtPDF.Close()
        mtPDF = Nothing

220:    Exit Sub

L0:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFManipulation.SetSecurityPasswords")

    End Sub

    ''' <summary>
    ''' Add a watermark image at the Center of the page
    ''' </summary>
    Public Sub AddWatermarkImage(ByRef doc As PdfDocument, watermarkImage As String, Optional watermarkFontOpacity As Single = 40)

10:     On Error GoTo L0

        ' Page 0 drives both scaling and centring, e.g. a 595-point-wide client area and a
        ' 300-point image give X = (595 - 300) / 2 = 147.5.
        Dim watermarkImageFromFileName As String
        Dim imageTemplate As PdfTemplate
        ' Offsets below zero are clamped to 0 so the image starts at the page edge.
        Dim xCord As Single
        Dim yCord As Single

        ' An image larger than page 0 in either dimension is first passed to ScaleImage with the
        ' client height and width.
        Dim image1 As Image

100:    watermarkImageFromFileName = watermarkImage
110:    image1 = Image.FromFile(watermarkImageFromFileName)

130:    Dim pagesCount As Integer = 0
140:    Dim pageRec As RectangleF = Nothing

150:    pageRec = doc.Pages(0).ClientRectangle
        ''''' *** This is to resize the watermark images.
        '
160:    If image1.Width > pageRec.Width OrElse image1.Height > pageRec.Height Then
            ' need to resize if image is bigger than the PDF page
170:        image1 = ScaleImage(image1, pageRec.Height, pageRec.Width)
        End If

190:    Dim watermark As PdfImageElement = New PdfImageElement(0, 0, image1.Width, image1.Height, image1)
200:    watermark.Transparency = CInt(watermarkFontOpacity)

        ' add watermark logo to all pages of the document
210:    pagesCount = doc.Pages.Count

220:    xCord = ((pageRec.Width - watermark.Width) / 2)
230:    yCord = ((pageRec.Height - watermark.Height) / 2)

240:    If xCord < 0 Then xCord = 0
250:    If yCord < 0 Then yCord = 0

260:    watermark.X = xCord
270:    watermark.Y = yCord

280:    imageTemplate = doc.AddTemplate(doc.Pages(0).ClientRectangle)
290:    imageTemplate.Background = False          ' enable to keep watermark on top of the page.
300:    imageTemplate.Add(watermark)              ' add watermark as background to the document.

380:    Exit Sub

L0:
390:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFManipulation.AddWatermarkImage2")

    End Sub

    ''' <summary>
    ''' The lines of watermarkText are joined with vbNewLine into one text element that spans page
    ''' 0's client area.
    ''' </summary>
    Public Sub AddWatermarkText(ByRef doc As PdfDocument, watermarkText As String(), Optional watermarkFont As PdfStandardFont = 0, Optional watermarkFontSize As Single = 48, Optional watermarkFontColor As PdfColor = Nothing, Optional watermarkFontOpacity As Single = 40)

10:     On Error GoTo L0

        Dim font As PdfFont
100:    font = doc.AddFont(watermarkFont)

110:    font.Size = watermarkFontSize

        Dim watermark As PdfTextElement
        Dim imageTemplate As PdfTemplate
        ' The vertical offset adds 10 before halving, e.g. client height 842 and font height 48
        ' give Y = (842 - 48 + 10) / 2 = 402, which is 5 points below the exact centre.
        Dim textHeight As Single
        Dim textWidth As Single
        Dim xCord As Single
        ' CInt rounds the opacity to the nearest integer, with halves going to the even neighbour,
        ' so 40.5 becomes 40.
        Dim yCord As Single
130:    Dim pageRec As RectangleF = Nothing

140:    pageRec = doc.Pages(0).ClientRectangle
150:    Dim myText As String = ""

160:    myText = String.Join(vbNewLine, watermarkText)

        ' add watermark logo to all pages of the document
170:    imageTemplate = doc.AddTemplate(doc.Pages(0).ClientRectangle)

180:    watermark = New PdfTextElement(0, 0, doc.Pages(0).ClientRectangle.Width, doc.Pages(0).ClientRectangle.Height, myText, font, watermarkFontColor)

190:    watermark.Transparency = CInt(watermarkFontOpacity)

220:    textWidth = watermark.Font.GetTextWidth(myText)
230:    textHeight = watermark.Font.Height

240:    xCord = ((pageRec.Width - textWidth) / 2)
250:    yCord = ((pageRec.Height - textHeight + 10) / 2)
260:    If xCord < 0 Then xCord = 0
270:    If yCord < 0 Then yCord = 0

280:    watermark.X = xCord
290:    watermark.Y = yCord

300:    imageTemplate.Background = False          ' enable to keep watermark on top of the page.
310:    imageTemplate.Add(watermark)              ' add watermark as background to the document.
560:    Exit Sub

L0:
570:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFManipulation.AddWatermarkText2")
    End Sub

    ''' <summary>
    ''' This writes a single Helvetica 12 page with strContent at the top-left corner of the page.
    ''' </summary>
    Public Sub CreateBlankPdf(outPdf As String, strContent As String)

        On Error GoTo L0
        ' create a new PDF document
20:     Dim doc As PdfDocument = New PdfDocument()
30:     Dim font As PdfFont = doc.AddFont(PdfStandardFont.Helvetica)
40:     font.Size = 12

        ' add a new page to the document
        Const COL1 As Integer = 0
50:     Dim page As PdfPage = doc.AddPage()
        ' display some text in the PDF page
70:     Dim textElement As PdfTextElement = New PdfTextElement(COL1, 0, strContent, font)
80:     Dim result As PdfRenderingResult = page.Add(textElement)

90:     doc.Save(outPdf)

        ' close the document
100:    doc.Close()
110:    doc = Nothing

280:    Exit Sub

L0:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "PdfManip.CreateBlankPdf 1")

    End Sub

    ''' <summary>
    ''' A call with only two arguments binds to the first overload, because VB prefers the candidate
    ''' that needs no omitted optional parameters. This overload runs only when a third or fourth
    ''' argument is given.
    ''' </summary>
    Public Sub CreateBlankPdf(outPdf As String, strContent As String, Optional strSourceFileName As String = "", Optional strAttachments As String = "")
10:     On Error GoTo L0

        ' Each extra block starts 10 points below the last rendered rectangle, e.g. Top 0 and
        ' Height 14 put the next block at 24. An empty string skips its block, so attachments
        ' follow the content directly when no source name is given.
        Dim textElement As PdfTextElement
        Dim result As PdfRenderingResult
        ' create a new PDF document
20:     Dim doc As PdfDocument = New PdfDocument()
30:     Dim font As PdfFont = doc.AddFont(PdfStandardFont.Helvetica)
40:     font.Size = 12

        ' add a new page to the document
        Const COL1 As Integer = 0
50:     Dim page As PdfPage = doc.AddPage()
        ' display some text in the PDF page
70:     textElement = New PdfTextElement(COL1, 0, strContent, font)
80:     result = page.Add(textElement)

90:     If strSourceFileName <> "" Then
100:        Dim font2 As PdfFont = doc.AddFont(PdfStandardFont.Courier)
110:        font2.Size = 12
120:        textElement = New PdfTextElement(result.PdfPageLastRectangle.Left, result.PdfPageLastRectangle.Top + result.PdfPageLastRectangle.Height + 10, strSourceFileName, font2)
130:        result = page.Add(textElement)
        End If

150:    If strAttachments <> "" Then
160:        Dim font3 As PdfFont = doc.AddFont(PdfStandardFont.Helvetica)
170:        font3.Size = 11
180:        textElement = New PdfTextElement(result.PdfPageLastRectangle.Left, result.PdfPageLastRectangle.Top + result.PdfPageLastRectangle.Height + 10, strAttachments, font3)
190:        result = page.Add(textElement)
        End If

210:    doc.Save(outPdf)

        ' close the document
220:    doc.Close()
230:    doc = Nothing

240:    Exit Sub

L0:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "PdfManip.CreateBlankPdf 2")
    End Sub


    ''' <summary>
    ''' Converts a multi pages .TIFF file to a .pdf file
    ''' </summary>
    ''' <param name="strTiffFile"></param>
    ''' <param name="strOutputPDFFile"></param>
    Public Function ConvertMultipageTifftoPdf(strTiffFile As String, strOutputPDFFile As String, Optional intOriginalSizeImage As Integer = -2, Optional intPaperSize As Integer = -2, Optional intPaperOrientation As Integer = -2) As String

10:     On Error GoTo L0

30:     Dim FinalPDFFile As String = mFileHandling.GetTruncatedFullFilePath(strOutputPDFFile)

        ' Each TIFF frame becomes its own page, placed at (10, 10). If the frame list is Nothing,
        ' no PDF is saved but the truncated path is still returned. A TIFF with zero frames is
        ' saved as a document with no pages.
        Dim tiffPagesList As List(Of Image)
40:     Dim tiffImage As Image = Nothing

50:     tiffPagesList = GetAllPagesFromTiFF(strTiffFile)
60:     If tiffPagesList Is Nothing = False Then

70:         Dim doc As PdfDocument = New PdfDocument()
80:         Dim page As PdfPage = Nothing
90:         Dim result1 As PdfRenderingResult = Nothing
100:        Dim img As PdfImageElement = Nothing

110:        If tiffPagesList.Count > 0 Then
120:            For Each tiffImage In tiffPagesList
130:                page = doc.AddPage()
140:                img = New PdfImageElement(10, 10, tiffImage)
150:                result1 = page.Add(img)
                Next
            End If

180:        doc.Save(FinalPDFFile)
190:        doc.Close()
200:        doc = Nothing

        End If

220:    If tiffPagesList IsNot Nothing Then tiffPagesList.Clear()
230:    tiffPagesList = Nothing

240:    Return FinalPDFFile

' After the handler runs, the function ends returning Nothing instead of a path.
L0:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFManipulation.ConvertMultipageTifftoPdf")
    End Function

    ''' <summary>
    ''' Each frame is re-encoded into its own MemoryStream, so the returned images do not depend on
    ''' the source Bitmap. GDI+ needs that stream open for the life of its Image, so the streams are
    ''' left open.
    ''' </summary>
    Private Function GetAllPagesFromTiFF(file As String) As List(Of Image)
        ' On failure the handler runs and Nothing is returned, which the caller treats as no
        ' pages.
        On Error GoTo L0

        ' Bitmap class won't dispose the files unnecessarily, forcing the calling method to have 
        ' dispose it from unmanaged memory. So break the dependancy and free image from main processing
10:     Dim imgList As New List(Of Image)
20:     Dim bmp As Bitmap = DirectCast(Bitmap.FromFile(file), Bitmap)
        'total number of pages in the Tiff file
30:     Dim count As Integer = bmp.GetFrameCount(FrameDimension.Page)
40:     For idx As Integer = 0 To count - 1
            ' save each frame to a bytestream
50:         bmp.SelectActiveFrame(FrameDimension.Page, idx)
60:         Dim byteStream As New MemoryStream()
70:         bmp.Save(byteStream, ImageFormat.Tiff)

            'and then create a new Image from it
80:         imgList.Add(Image.FromStream(byteStream))
        Next

100:    Return imgList

' SelectActiveFrame must precede Save, because Save writes only the active frame.
L0:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFManipulation.GetAllPagesFromTiFF")

    End Function

    ''' <summary>
    ''' Converts an image to a .pdf file
    ''' This function does not support .TIFF format .. need another function for .TIFF file..very different.
    ''' </summary>
    ''' <param name="strImageFile"></param>
    ''' <param name="strOutputFile"></param>
    ''' <returns></returns>
    Public Function ImageToPDF(strImageFile As String, strOutputFile As String, Optional strTitle As String = "", Optional intOriginalSizeImage As Integer = -2, Optional intPaperSize As Integer = -2, Optional intPaperOrientation As Integer = -2) As String

10:     On Error GoTo L0

20:     If My.Computer.FileSystem.FileExists(strImageFile) = False Then
            ' For a missing file the function returns Nothing, and no PDF is written.
            Exit Function
        End If
30:     Dim FinalPDFFile As String = ""

40:     Dim image1 As Image = Nothing

        Dim intWidth As Single
        Dim intHeight As Single

50:     If IsGDIPlusSupportedImageFormat(strImageFile) = True Then
            ' need to rotate JPEG first if it contains JPEG tags with rotation values before applying image
80:         Dim jpegFileExtension As String = mFileHandling.GetExtensionNameWithoutDotFromFileName(strImageFile)
90:         If LCase(jpegFileExtension) = "jpeg" Or LCase(jpegFileExtension) = "jpg" Then
100:            Dim bResult As Boolean = RotateJPEGFromExifTag(strImageFile)
            End If

140:        If ReadImageWidth(strImageFile, intWidth, intHeight) = False Then
                ' For GDI+ formats, JPEG Exif rotation and the size read run first, and a False
                ' size read ends with Nothing. Other formats go straight to Image.FromFile.
                Exit Function
            End If
        End If

160:    image1 = Drawing.Image.FromFile(strImageFile)

170:    If image1 Is Nothing Then Exit Function

180:    On Error GoTo L0

190:    If intOriginalSizeImage = -2 Then
            ' -2 is the default that marks an argument the caller left out.
            intOriginalSizeImage = pfImageSize.pfNew
        End If

200:    If intPaperOrientation = -2 Then
            intPaperOrientation = pfPaperOrientation.pfPortrait
        End If

        ''''' insert at the end.
210:    FinalPDFFile = mFileHandling.GetTruncatedFullFilePath(strOutputFile)


        ' Any orientation value other than portrait, including unknown ones, gives landscape.
        Dim targetOrientation As PdfPageOrientation
230:    If intPaperOrientation <> pfPaperOrientation.pfPortrait Then
240:        targetOrientation = PdfPageOrientation.Landscape
        Else
260:        targetOrientation = PdfPageOrientation.Portrait
        End If


290:    Dim targetPageSize As PdfCustomPageSize = GetImageSize(intPaperSize)

300:    Dim doc As PdfDocument = New PdfDocument()

310:    Dim page As PdfPage = doc.AddPage(targetPageSize, New PdfMargins(0), targetOrientation)

        ' Does need to stretch or expand?
320:    If (image1.Width > page.ClientRectangle.Width - 20) Or (image1.Height > page.ClientRectangle.Height - 50) Then
330:        image1 = ScaleImage(image1, page.ClientRectangle.Height, page.ClientRectangle.Width)
        End If

360:    Dim pdfImage As PdfImageElement = New PdfImageElement(70, 50, image1)

        'Render the image in the page
370:    Dim rrResult As PdfRenderingResult = page.Add(pdfImage)

380:    If strTitle <> "" Then
            ' render the title if provided
        End If

400:    page.Add(pdfImage)

        'Save the PDF document
410:    doc.Save(FinalPDFFile)

        'Close the PDF Document
420:    doc.Close()

430:    Return FinalPDFFile

' An image wider than the client width minus 20 or taller than the client height minus 50 is
' scaled to the full client area.
L0:
490:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFManipulation.ImageToPDF")
510:    If doc IsNot Nothing Then doc.Close()
    End Function

    ''' <summary>
    ''' The portfolio is loaded under Resume Next, so an unreadable or non-portfolio file ends with
    ''' Nothing instead of reaching the shared handler. Err.Number must be read before Err.Clear. A
    ''' portfolio with no files gives an empty list. Names are passed through
    ''' GetValidWindowsFileNameReplaceWithUnderscore, and duplicate names are kept as separate
    ''' entries.
    ''' </summary>
    Public Function GetAttachments(PdfFile As String) As List(Of mPDFMerger.FileContent)

10:     On Error GoTo L1
20:     Dim fc As mPDFMerger.FileContent = Nothing
30:     Dim listFC As List(Of mPDFMerger.FileContent) = Nothing

40:     If My.Computer.FileSystem.FileExists(PdfFile) = False Then Exit Function

50:     Dim doc As PdfPortfolioManager = New PdfPortfolioManager
60:     Dim coll As PdfPortfolioFilesCollection = Nothing
70:     Dim portfolioFile As PdfPortfolioFile = Nothing

80:     On Error Resume Next
90:     doc.Load(PdfFile)
100:    If doc Is Nothing Then
            Exit Function
        End If
110:    If Err.Number <> 0 Then Exit Function
120:    Err.Clear()
130:    On Error GoTo L1

140:    listFC = New List(Of mPDFMerger.FileContent)


150:    coll = doc.Files
160:    If coll Is Nothing = False Then
170:        If coll.Count > 0 Then
180:            For i As Integer = 0 To coll.Count - 1
190:                portfolioFile = coll.Item(i)

200:                fc = New FileContent
210:                fc.Name = GetValidWindowsFileNameReplaceWithUnderscore(portfolioFile.Name)
220:                fc.Content = portfolioFile.Content
230:                listFC.Add(fc)
                Next
            End If
        End If
270:    doc.Close()
280:    doc = Nothing

290:    Return listFC
300:    Exit Function

L1:
310:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetAttachments")
    End Function


End Class
