Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO

''' <summary>
''' Splits TIFF files into one file per page and counts their pages.
''' </summary>
Public Module mTIFF
    ''' <summary>
    ''' Writes each page to the output folder as name_page.TIF, counting from 0. For example,
    ''' scan.tif with 3 pages gives scan_0.TIF, scan_1.TIF and scan_2.TIF. Returns False on any
    ''' failure without calling the global error handler.
    ''' </summary>
    Public Function SplitMultiTIFF(pstrInputFilePath As String, pstrOutputPath As String) As Boolean
10:     On Error GoTo PROC_ERR

20:     Dim blnSuccess As Boolean = True
        Dim strFileName As String = ""

        strFileName = GetFileNameWithoutExtension(pstrInputFilePath)
30:     Dim objBitMap As New Bitmap(pstrInputFilePath)
        ' Number of pages in the input multi TIFF file
40:     Dim intPageCount As Integer = objBitMap.GetFrameCount(FrameDimension.Page)
        ' The inner loop uses the count from the page dimension for every frame dimension. If a
        ' file lists more than one dimension, later passes reuse the same file names.
        Dim dimensionID As Guid

50:     Dim objTIFFCodecInfo As ImageCodecInfo = Nothing
60:     Dim CodecInfoArray As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()
        Dim intIteration As Integer

        'Find the TIFF codec info
70:     For intIteration = 0 To CodecInfoArray.Length - 1 Step 1

80:         If CodecInfoArray(intIteration).MimeType = "image/tiff" Then
90:             objTIFFCodecInfo = CodecInfoArray(intIteration)
100:            Exit For
            End If
120:    Next

        'Dispose
130:    CodecInfoArray = Nothing

        ' create the output directory if it doesn't exist already
140:    If Not Directory.Exists(pstrOutputPath) Then
150:        Directory.CreateDirectory(pstrOutputPath)
160:    End If

        ' split the multipage tiff file into multiple files using the save function of the Image object
170:    For Each dimensionID In objBitMap.FrameDimensionsList
180:        For intIteration = 0 To intPageCount - 1

190:            Dim frame As New FrameDimension(dimensionID)
200:            objBitMap.SelectActiveFrame(frame, intIteration)
210:            objBitMap.Save(pstrOutputPath & "\" & strFileName & "_" & intIteration & ".TIF", objTIFFCodecInfo, Nothing)

220:        Next
230:    Next

        'Dispose
240:    objTIFFCodecInfo = Nothing

250:    objBitMap.Dispose()
260:    objBitMap = Nothing

270:    Return True

' Disposes the bitmap here too, so the source file is released even when a save fails.
PROC_ERR:
330:    Err.Clear()

300:    If objBitMap IsNot Nothing Then objBitMap.Dispose()
310:    objBitMap = Nothing

320:    Return False
    End Function

    ''' <summary>
    ''' Sets intMultiPagesCount to the page count and returns True only for more than one page. A
    ''' single-page file gives False with a count of 1.
    ''' </summary>
    Public Function IsTIFFMultiPage(strSourceFile As String, Optional ByRef intMultiPagesCount As Integer = 0) As Boolean
10:     On Error GoTo PROC_ERR

20:     Dim objBitMap As New Bitmap(strSourceFile)
        Dim intPageCount As Integer
        Dim blnIsMultiPage As Boolean

30:     intPageCount = objBitMap.GetFrameCount(FrameDimension.Page) 'number of pages in the input multi TIFF file
40:     objBitMap.Dispose()

50:     objBitMap = Nothing
60:     blnIsMultiPage = False

        'mark the number of pages
70:     intMultiPagesCount = intPageCount

        'check if > 1
80:     If intPageCount > 1 Then
90:         blnIsMultiPage = True
100:    End If

110:    Return blnIsMultiPage

' On failure the result is False and intMultiPagesCount keeps the value the caller passed in.
PROC_ERR:
        Err.Clear()

        Return blnIsMultiPage
    End Function

    ''' <summary>
    ''' Output files are named only by page index, such as 0.TIF and 1.TIF. Files from different
    ''' sources in the same folder share these names.
    ''' </summary>
    Private Sub SplitMultiTIFF2(pstrInputFilePath As String, pstrOutputPath As String)
10:     On Error GoTo PROC_ERR

20:     Dim objImg As Image = Image.FromFile(pstrInputFilePath)

        ' Get the page dimension of the image object
        Dim objpageDimensionID As Guid
30:     objpageDimensionID = objImg.FrameDimensionsList(0)

40:     Dim objFrameDimension As FrameDimension = New FrameDimension(objpageDimensionID)

        ' Number of pages in the input multi TIFF file
        Dim intPageCount As Integer
50:     intPageCount = objImg.GetFrameCount(objFrameDimension)

60:     Dim objTIFFCodecInfo As ImageCodecInfo = Nothing
70:     Dim CodecInfoArray As ImageCodecInfo() = ImageCodecInfo.GetImageEncoders()
        Dim intIteration As Integer

        'Find the TIFF codec info
80:     For intIteration = 0 To CodecInfoArray.Length - 1 Step 1

90:         If CodecInfoArray(intIteration).MimeType = "image/tiff" Then
100:            objTIFFCodecInfo = CodecInfoArray(intIteration)
110:            Exit For
            End If
130:    Next

        ' create the output directory if it doesn't exist already
140:    If Not Directory.Exists(pstrOutputPath) Then
150:        Directory.CreateDirectory(pstrOutputPath)
160:    End If

        'split the multi page image file into multiple files using the
        ' save function of the image object

170:    For Each pageDimensionID As Guid In objImg.FrameDimensionsList
180:        For intIteration = 0 To intPageCount - 1 Step 1

190:            Dim frame As FrameDimension = New FrameDimension(pageDimensionID)
200:            objImg.SelectActiveFrame(frame, intIteration)
210:            objImg.Save(pstrOutputPath & "\" & intIteration & ".TIF", objTIFFCodecInfo, Nothing)


220:        Next intIteration
230:    Next pageDimensionID

240:    Exit Sub

PROC_ERR:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mTIFF.SplitMultiTIFF2")

    End Sub

    ''' <summary>
    ''' The page count is taken from the first frame dimension of the image.
    ''' </summary>
    Private Function IsTIFFMultiPage2(pstrInputFilePath As String) As Boolean
10:     On Error GoTo PROC_ERR

20:     Dim objImg As Image = Image.FromFile(pstrInputFilePath)

        ' Get the page dimension of the image object
        Dim objpageDimensionID As Guid
30:     objpageDimensionID = objImg.FrameDimensionsList(0)

40:     Dim objFrameDimension As FrameDimension = New FrameDimension(objpageDimensionID)

        ' Number of pages in the input multi TIFF file
        Dim intPageCount As Integer
50:     intPageCount = objImg.GetFrameCount(objFrameDimension)

60:     objFrameDimension = Nothing
70:     objpageDimensionID = Nothing
        objImg.Dispose()
80:     objImg = Nothing

90:     Dim blnRet As Boolean = False

100:    If intPageCount > 1 Then
110:        blnRet = True
120:    End If

130:    Return blnRet

' After the handler the function ends with no Return, so it gives False.
PROC_ERR:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mTIFF.IsTIFFMultiPage2")

    End Function

    ''' <summary>
    ''' Each page is saved again as its own TIFF in memory. Image.FromStream needs its stream to
    ''' stay open for the life of the image, so the streams are left open. The caller owns the
    ''' returned images.
    ''' </summary>
    Private Function GetAllPages(file As String) As List(Of Image)
10:     On Error GoTo PROC_ERR

20:     Dim pages As List(Of Image) = New List(Of Image)
30:     Dim bmp As Bitmap = CType(System.Drawing.Image.FromFile(file), Bitmap)
40:     Dim count As Integer = bmp.GetFrameCount(FrameDimension.Page)

50:     For idx As Integer = 0 To count - 1
60:         bmp.SelectActiveFrame(FrameDimension.Page, idx)

70:         Dim stream As New MemoryStream
80:         bmp.Save(stream, Imaging.ImageFormat.Tiff)

90:         pages.Add(Image.FromStream(stream))
100:    Next

110:    Return pages

' After the handler the function returns Nothing, not an empty list.
PROC_ERR:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mTIFF.SplitMultiTIFF")

    End Function
End Module
