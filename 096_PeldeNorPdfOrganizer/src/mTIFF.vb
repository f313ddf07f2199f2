' Splits multi-page TIFF images into one file per page or into in-memory page images, tells
' whether a TIFF has more than one page, and joins several image files into one multi-page TIFF.
' Every method opens the source through System.Drawing and reads the page count with
' GetFrameCount. Methods that walk the pages move between them with SelectActiveFrame, and output
' is saved with the TIFF encoder found by its MIME type. SplitMultiTIFF and IsTIFFMultiPage hide
' errors and return False, while the other methods report errors to subGlobalErrorHandler.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Module mTIFF
#Region "Functions"
    ''' <summary>
    ''' Saves each page to pstrOutputPath as &lt;input name without extension&gt;_&lt;index&gt;.TIF,
    ''' counting from 0, and creates the folder first if it does not exist. A three-page scan.tif
    ''' gives scan_0.TIF, scan_1.TIF and scan_2.TIF. Returns True once every page has been saved.
    ''' </summary>
    Public Function SplitMultiTIFF(ByVal pstrInputFilePath As String, ByVal pstrOutputPath As String) As Boolean
10:     On Error GoTo ErrorHandler
20:     Dim strFileNameWithoutExt As String = ""
        'get input file without extension
        strFileNameWithoutExt = mFileHandling.GetFileNameWithoutExtension(pstrInputFilePath)
30:     Dim bmp As Bitmap = New Bitmap(pstrInputFilePath)

40:     Dim count As Integer = bmp.GetFrameCount(FrameDimension.Page)

        ' get current image as tiff image Format Image

50:     Dim imageEncoders As ImageCodecInfo = Nothing

60:     Dim arrayImageEncoders() As ImageCodecInfo = ImageCodecInfo.GetImageEncoders()
        ' Picks the installed GDI+ encoder whose MIME type is image/tiff, so every page is written
        ' as TIFF whatever the source format.
        Dim i As Integer
70:     For i = 0 To arrayImageEncoders.Length - 1
80:         If arrayImageEncoders(i).MimeType = "image/tiff" Then
90:             imageEncoders = arrayImageEncoders(i)
100:            Exit For
110:        End If
120:    Next
130:    arrayImageEncoders = Nothing

140:    If (Not System.IO.Directory.Exists(pstrOutputPath)) Then
150:        System.IO.Directory.CreateDirectory(pstrOutputPath)
160:    End If

170:    For Each Dimension As Guid In bmp.FrameDimensionsList
180:        For c As Integer = 0 To count - 1
190:            Dim frame As FrameDimension = New FrameDimension(Dimension)
200:            bmp.SelectActiveFrame(frame, c)
210:            bmp.Save((pstrOutputPath & "\" & strFileNameWithoutExt & "_" & CStr(c) & ".TIF"), imageEncoders, Nothing)
220:        Next
230:    Next
240:    imageEncoders = Nothing
250:    bmp.Dispose()
260:    bmp = Nothing
270:    Return True
' The failure is not reported. The bitmap is disposed to release the file, and the caller only
' sees False.
ErrorHandler:
330:    Err.Clear()
300:    If bmp IsNot Nothing Then bmp.Dispose()
310:    bmp = Nothing
320:    Return False
    End Function

    ''' <summary>
    ''' Passes the page count back through the optional ByRef argument and returns True only for two
    ''' or more pages. The bitmap is disposed before that decision, so the file is not held open.
    ''' </summary>
    Public Function IsTIFFMultiPage(ByVal strSourceFile As String, Optional ByRef intMultiPagesCount As Integer = 0) As Boolean
10:     On Error GoTo ErrorHandler
20:     Dim bmp As Bitmap = New Bitmap(strSourceFile)
30:     Dim intCount As Integer = bmp.GetFrameCount(FrameDimension.Page)
40:     bmp.Dispose()
50:     bmp = Nothing
60:     Dim blnIsMultPage As Boolean = False
70:     intMultiPagesCount = intCount
80:     If intCount > 1 Then
90:         blnIsMultPage = True
100:    End If
110:    Return blnIsMultPage
ErrorHandler:
        ' If opening the file failed, the flag still holds its default False, and
        ' intMultiPagesCount keeps whatever value the caller passed in.
        Err.Clear()
        Return blnIsMultPage
    End Function

    ''' <summary>
    ''' Counts frames along the first frame dimension of an Image and names each output only by its
    ''' index (0.TIF, 1.TIF and so on).
    ''' </summary>
    Private Sub SplitMultiTIFF2(ByVal pstrInputFilePath As String, ByVal pstrOutputPath As String)
10:     On Error GoTo ErrorHandler
20:     Dim img As Image = Image.FromFile(pstrInputFilePath)
30:     Dim gd As Guid = img.FrameDimensionsList(0)
40:     Dim fd As FrameDimension = New FrameDimension(gd)
50:     Dim count As Integer = img.GetFrameCount(fd)

        ' get current image as tiff image Format Image

60:     Dim imageEncoders As ImageCodecInfo = Nothing

70:     Dim arrayImageEncoders() As ImageCodecInfo = ImageCodecInfo.GetImageEncoders()
        Dim i As Integer
80:     For i = 0 To arrayImageEncoders.Length - 1
90:         If arrayImageEncoders(i).MimeType = "image/tiff" Then
100:            imageEncoders = arrayImageEncoders(i)
110:            Exit For
120:        End If
130:    Next

140:    If (Not System.IO.Directory.Exists(pstrOutputPath)) Then
150:        System.IO.Directory.CreateDirectory(pstrOutputPath)
160:    End If

170:    For Each Dimension As Guid In img.FrameDimensionsList
180:        For c As Integer = 0 To count - 1
190:            Dim frame As FrameDimension = New FrameDimension(Dimension)
200:            img.SelectActiveFrame(frame, c)
210:            img.Save((pstrOutputPath & "\" & CStr(c) & ".TIF"), imageEncoders, Nothing)
220:        Next
230:    Next
240:    Exit Sub
' The error is reported and the sub ends; pages already saved stay on disk.
ErrorHandler:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mTIFF.SplitMultiTIFF2")
    End Sub

    ''' <summary>
    ''' Counts frames along the first frame dimension and returns True for more than one. On error
    ''' it reports the problem and returns the default False.
    ''' </summary>
    Private Function IsTIFFMultiPage2(ByVal pstrInputFilePath As String) As Boolean
10:     On Error GoTo ErrorHandler
20:     Dim img As Image = Image.FromFile(pstrInputFilePath)
30:     Dim gd As Guid = img.FrameDimensionsList(0)
40:     Dim fd As FrameDimension = New FrameDimension(gd)
50:     Dim count As Integer = img.GetFrameCount(fd)
60:     fd = Nothing
70:     gd = Nothing
        img.Dispose()
80:     img = Nothing
90:     Dim blnIsMultPage As Boolean
100:    If count > 1 Then
110:        blnIsMultPage = True
120:    End If
130:    Return blnIsMultPage
ErrorHandler:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mTIFF.IsTIFFMultiPage2")
    End Function

    ''' <summary>
    ''' Returns each page as its own Image. The active frame is saved as TIFF into a new
    ''' MemoryStream and decoded from that stream, so each list entry stands apart from the source
    ''' bitmap's active frame. Each stream is left open because an image loaded with
    ''' Image.FromStream needs its stream for as long as the image lives. On error it reports the
    ''' problem and returns Nothing.
    ''' </summary>
    Function GetAllPages(ByVal file As String) As List(Of System.Drawing.Image)
10:     On Error GoTo ErrorHandler
20:     Dim l As New List(Of System.Drawing.Image)

30:     Dim multiTiffImage As Bitmap = CType(System.Drawing.Image.FromFile(file), Bitmap)
40:     Dim count As Integer = multiTiffImage.GetFrameCount(System.Drawing.Imaging.FrameDimension.Page)

50:     For pageIndex As Integer = 0 To count - 1
60:         multiTiffImage.SelectActiveFrame(System.Drawing.Imaging.FrameDimension.Page, pageIndex)

70:         Dim ms As New System.IO.MemoryStream
80:         multiTiffImage.Save(ms, System.Drawing.Imaging.ImageFormat.Tiff)
90:         l.Add(System.Drawing.Image.FromStream(ms))
100:    Next pageIndex
110:    Return l
ErrorHandler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mTIFF.SplitMultiTIFF")
    End Function

    ''' <summary>
    ''' Builds MultiPageTiff from the paths in Files, a 1-based Collection, keeping the collection's
    ''' order. The first file is saved with the MultiFrame flag to start the output, and every later
    ''' file is appended as a new page with SaveAdd. With one item the result is a single-page file;
    ''' an empty collection fails at Files.Item(1) and is reported.
    ''' </summary>
    Sub saveImageTIFF(ByVal MultiPageTiff As String, ByVal Files As Collection)

10:     On Error GoTo ErrorHandler
20:     Dim Tiff As String = ""
30:     Tiff = Files.Item(1)

        '-------------------------------------------------
        'Setup the First Bitmap for use - 
        'which is Tiff.Item(1) in the Collection
        '-------------------------------------------------
40:     Dim MultiPageBmp As New Bitmap(Tiff)

        ' ----------------------------------------------------------
        'Create a PARAMS object, with space for 1 Parameter PARAM
        '----------------------------------------------------------
        Dim Params As EncoderParameters
        ' A single EncoderParameters slot is reused. Param(0) holds the MultiFrame flag for the
        ' first save and is then replaced by the FrameDimensionPage flag before each SaveAdd.
        Dim ThisPARAM As EncoderParameter

        ' ----------------------------------------------------------
        'Get a Tiff Codec Type
        ' ----------------------------------------------------------
90:     Dim Info As ImageCodecInfo = GetEncoderInfo("image/tiff")

        ' ----------------------------------------------------------
        'Get a SAVEFLAG Encoder Type
        '----------------------------------------------------------
100:    Dim Encoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.SaveFlag

        '----------------------------------------------------------
        'Set up the parameters encoding Method
        '----------------------------------------------------------
110:    Params = New EncoderParameters(1)

        ' ----------------------------------------------------------
        'MultiFrame - SAVEFLAGVALUE_MULTIFRAME -will be created as
        'a MultiPage Tiff
        '----------------------------------------------------------
120:    ThisPARAM = New EncoderParameter(Encoder, CLng(EncoderValue.MultiFrame))
130:    Params.Param(0) = ThisPARAM

        ' ----------------------------------------------------------
        'Save the first page (frame).
        '----------------------------------------------------------
140:    MultiPageBmp.Save(MultiPageTiff, Info, Params)

        ' ----------------------------------------------------------
        'Add the other pages (frames)
        '----------------------------------------------------------
150:    Dim intFilesCount As Integer = Files.Count
160:    For intFileIndex As Integer = 2 To intFilesCount
            'get other page from collection of files
            '----------------------------------------------------------
170:        If My.Computer.FileSystem.FileExists(MultiPageTiff) Then
180:            Tiff = Files.Item(intFileIndex)
190:            Dim OtherFrameBmp As New Bitmap(Tiff)

                ' ----------------------------------------------------------
                ' If saving a second or subsequent page, SAVEFLAGVALUE_ADDPAGE  -  adds a new frame to the current image.
                '----------------------------------------------------------
200:            ThisPARAM = New EncoderParameter(Encoder, CLng(EncoderValue.FrameDimensionPage))
210:            Params.Param(0) = ThisPARAM

                ' ----------------------------------------------------------
                'Is used to add (append) a frame to an existing, multiple frame, image
                '----------------------------------------------------------

220:            MultiPageBmp.SaveAdd(OtherFrameBmp, Params)
230:            OtherFrameBmp.Dispose()
240:        End If
250:    Next
260:    MultiPageBmp.Dispose()
270:    MultiPageBmp = Nothing
280:    Exit Sub
' A missing or unreadable file in the collection stops the loop and is reported, so no later files
' are added.
ErrorHandler:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mTIFF.saveImageTIFF")
    End Sub

    ''' <summary>
    ''' Returns the first installed encoder whose MIME type equals mimeType. If none matches, the
    ''' loop ends and the function returns Nothing.
    ''' </summary>
    Private Function GetEncoderInfo(ByVal mimeType As String) As ImageCodecInfo
10:     On Error GoTo ErrorHandler
        '----------------------------------------------------------
        'Get GetEncoderInfo 
        ' ----------------------------------------------------------
20:     Dim j As Integer
30:     Dim AllImageEncoders() As Imaging.ImageCodecInfo
40:     AllImageEncoders = ImageCodecInfo.GetImageEncoders()
50:     For j = 0 To AllImageEncoders.Length - 1
60:         If AllImageEncoders(j).MimeType = mimeType Then
70:             Return AllImageEncoders(j)
80:         End If
90:     Next
100:    Exit Function
ErrorHandler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mTIFF.GetEncoderInfo")
    End Function
#End Region

End Module
