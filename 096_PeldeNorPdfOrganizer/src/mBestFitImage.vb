''' <summary>
''' Loads image files with the FreeImage library, writes them to PNG files in a temporary folder,
''' and works out fit-to-box sizes and GemBox paper sizes for placing images. ProcessImageToPNG
''' picks a FreeImage format, either from the RAW check or from getFreeImageFormat's extension
''' table, then loads a GDI+ Bitmap. It passes that Bitmap to ConvertToPNG and disposes it
''' afterwards. ScaleImage and GetThumbailSize share the same sizing arithmetic: one returns a
''' resized bitmap, the other only the dimensions. Most routines send errors to
''' subGlobalErrorHandler, and if that handler returns, the caller receives the function's default
''' value.
''' </summary>
Module mBestFitImage
    Public Function ProcessImageToPNG(ByVal strImagePath As String) As String
        ' Any error raised before the Resume Next below jumps to L1, where the failing file path
        ' is appended to the message sent to the global handler.
        On Error GoTo L1
        Dim strNewImagePath As String = ""
        Dim bitImage As Bitmap = Nothing


        'Then convert it to PNG and return the resultant path
        If IsFreeImageRAW(strImagePath) = True Then
            'First check if it is a real RAW file supported by FreeImage
            bitImage = FreeImageAPI.FreeImage.LoadBitmap(strImagePath, FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.JPEG_ACCURATE Or FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.JPEG_CMYK, FreeImageAPI.FREE_IMAGE_FORMAT.FIF_RAW)
            If Err.Number <> 0 Then
                'Else if the file has same extensions as raw, but it is actually some other image type like JPG or PNG 
                On Error Resume Next
                ' The retry still forces FIF_RAW but drops the JPEG accuracy and CMYK flags, and
                ' Resume Next means a second failure just leaves bitImage as Nothing.
                bitImage = FreeImageAPI.FreeImage.LoadBitmap(strImagePath, FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.DEFAULT, FreeImageAPI.FREE_IMAGE_FORMAT.FIF_RAW)
            End If
        Else
            Dim fi As FreeImageAPI.FREE_IMAGE_FORMAT
            Dim d As FreeImageAPI.FREE_IMAGE_LOAD_FLAGS = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.DEFAULT
            ' The extension decides the format, so "Photo.TIF" is lowercased to "tif" and yields
            ' FIF_TIFF, while an unlisted extension yields FIF_UNKNOWN.
            fi = getFreeImageFormat(strImagePath, d)
            bitImage = FreeImageAPI.FreeImage.LoadBitmap(strImagePath, FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.DEFAULT, fi)
        End If

        ' When no load produced a bitmap, the empty string set at the top is returned and no PNG
        ' is written.
        If Not IsNothing(bitImage) Then
            ' bitImage is a System.Drawing.Bitmap, so the SaveBitmap overload of ConvertToPNG is
            ' the one used here.
            strNewImagePath = ConvertToPNG(bitImage)

            ' Resume Next keeps a failure in Dispose from reaching L1, so the PNG path that was
            ' already produced is still returned, and Err.Clear drops any error left from the
            ' cleanup.
            On Error Resume Next
            bitImage.Dispose()
            bitImage = Nothing
            Err.Clear()
        End If


        Return strNewImagePath
        Exit Function
L1:
        subGlobalErrorHandler(Err.Description & vbCrLf & "file=" & strImagePath, Err.Number, Erl, "mBestFitImage.ProcessImageToPNG")
    End Function
    ''' <summary>
    ''' Writes the GDI+ bitmap as a PNG into the temp folder under a seven-character random name and
    ''' returns the full path, and the caller is left to use or delete that file.
    ''' </summary>
    Function ConvertToPNG(ByVal m_bmp As System.Drawing.Bitmap) As String
        On Error GoTo L0
        Dim strTempDirectory As String = fncClearEndSlash(GetWindowsTempEpoFolder)
        Dim strFilePath As String = strTempDirectory & "\" & GenerateRandomString(7) & ".png"
        ' PNG_Z_BEST_SPEED selects the fastest zlib compression level, which trades larger files
        ' for quicker writes of these temporary images.
        FreeImageAPI.FreeImage.SaveBitmap(m_bmp, strFilePath, FreeImageAPI.FREE_IMAGE_SAVE_FLAGS.PNG_Z_BEST_SPEED)
        ConvertToPNG = strFilePath
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBestFitImage.ConvertToPNG")
    End Function
    ''' <summary>
    ''' Overload for a FreeImage handle that saves through FreeImage.Save with an explicit FIF_PNG
    ''' format, and it logs under its own name so errors can be told apart from the Bitmap overload.
    ''' </summary>
    Function ConvertToPNG(ByVal m_bmp As FreeImageAPI.FIBITMAP?) As String
        On Error GoTo L0
        Dim strTempDirectory As String = fncClearEndSlash(GetWindowsTempEpoFolder)
        Dim strFilePath As String = strTempDirectory & "\" & GenerateRandomString(7) & ".png"
        FreeImageAPI.FreeImage.Save(FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PNG, m_bmp, strFilePath, FreeImageAPI.FREE_IMAGE_SAVE_FLAGS.PNG_Z_BEST_SPEED)
        ConvertToPNG = strFilePath
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBestFitImage.ConvertToPNG_Stream")
    End Function
    ''' <summary>
    ''' First fits the height to TargetHeight and then shrinks to TargetWidth if the image is still
    ''' too wide, so a 1000x500 image with target 300 high and 400 wide gives a first width of 600,
    ''' then 400x200.
    ''' </summary>
    Function ScaleImage(OldImage As System.Drawing.Image, ByVal TargetHeight As Integer, ByVal TargetWidth As Integer) As System.Drawing.Image
        On Error GoTo L0
        Dim newHeight As Integer = TargetHeight
        ' VB's / is floating-point division, and assigning to Integer rounds, so a zero-height
        ' image gives Infinity or NaN and the conversion overflow is sent to the handler.
        Dim newWidth As Integer = newHeight / OldImage.Height * OldImage.Width

        If OldImage.Width > TargetWidth Then
            If newWidth > TargetWidth Then
                'If image is too wide to fit into preferred width, resize again
                newWidth = TargetWidth
                newHeight = newWidth / OldImage.Width * OldImage.Height
            End If
        Else
            newWidth = OldImage.Width
            newHeight = OldImage.Height
        End If
        ' The constructor draws a resized copy, so the caller owns and must dispose both the
        ' returned image and OldImage.
        Return New System.Drawing.Bitmap(OldImage, newWidth, newHeight)
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBestFitImage.ScaleImage")
    End Function
    ''' <summary>
    ''' Applies the same arithmetic as ScaleImage but only fills NewWidth and NewHeight, and if an
    ''' error occurs they keep whatever was assigned before it.
    ''' </summary>
    Sub GetThumbailSize(OldImage As System.Drawing.Image, ByVal TargetHeight As Integer, ByVal TargetWidth As Integer, ByRef NewWidth As Integer, ByRef NewHeight As Integer)
        On Error GoTo L0
        NewHeight = TargetHeight
        NewWidth = NewHeight / OldImage.Height * OldImage.Width

        If OldImage.Width > TargetWidth Then
            If NewWidth > TargetWidth Then
                'If image is too wide to fit into preferred width, resize again
                NewWidth = TargetWidth
                NewHeight = NewWidth / OldImage.Width * OldImage.Height
            End If
        Else
            NewWidth = OldImage.Width
            NewHeight = OldImage.Height
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBestFitImage.GetThumbailSize")
    End Sub
    ''' <summary>
    ''' Reports the pixel width and height of the first page of an image file through the ByRef
    ''' arguments, returning True on success and False on any failure without logging.
    ''' </summary>
    Function ReadImageWidth(ByVal strImageFile As String, ByRef TiffWidth As Single, ByRef TiffHeight As Single) As Boolean

        On Error GoTo L0
        Using tiff As System.Drawing.Image = System.Drawing.Image.FromFile(strImageFile)

            ' Selecting page 0 makes a multi-page TIFF report the size of its first page instead
            ' of whichever frame is active.
            tiff.SelectActiveFrame(Imaging.FrameDimension.Page, 0)

            TiffWidth = tiff.Width
            TiffHeight = tiff.Height

            tiff.Dispose()

        End Using

        Return True
        Exit Function
L0:
        ' The error is cleared and swallowed here, so callers must check the Boolean, because
        ' TiffWidth and TiffHeight may be unchanged.
        Err.Clear()
        Return False
    End Function
    ''' <summary>
    ''' Maps the integer values of orientationEnum to GemBox paper types, and any value without a
    ''' case, such as an out-of-range number, becomes A4.
    ''' </summary>
    Function GetPdfPageSize_GemBoxLib(ByVal intPaperSize As Integer) As GemBox.Document.PaperType
        On Error GoTo L0
        Dim pageSz As GemBox.Document.PaperType

        Select Case intPaperSize
            Case orientationEnum.A0
                pageSz = GemBox.Document.PaperType.A0
            Case orientationEnum.A1
                pageSz = GemBox.Document.PaperType.A1
            Case orientationEnum.A2
                pageSz = GemBox.Document.PaperType.A2
            Case orientationEnum.A3
                pageSz = GemBox.Document.PaperType.A3
            Case orientationEnum.A4
                pageSz = GemBox.Document.PaperType.A4
            Case orientationEnum.A5
                pageSz = GemBox.Document.PaperType.A5
            Case orientationEnum.A6
                pageSz = GemBox.Document.PaperType.A6
            Case orientationEnum.Legal
                pageSz = GemBox.Document.PaperType.Legal
            Case orientationEnum.Letter
                pageSz = GemBox.Document.PaperType.Letter
            Case Else
                pageSz = GemBox.Document.PaperType.A4
        End Select

        Return pageSz

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBestFitImage.GetPdfPageSize_GemBoxLib")
    End Function
#Region "FreeImage Library Code Here"
    ''' <summary>
    ''' Maps a file extension, without case sensitivity, to a FreeImage format and returns the load
    ''' flags suited to that format through intLoad.
    ''' </summary>
    Function getFreeImageFormat(ByVal strFile As String, Optional ByRef intLoad As FreeImageAPI.FREE_IMAGE_LOAD_FLAGS = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.DEFAULT) As FreeImageAPI.FREE_IMAGE_FORMAT
        On Error GoTo L65
        'Get file extension
        Dim strImageType As String = GetExtensionNameWithoutDotFromFileName(strFile)
        'Return proper image type needed by FreeImage library
        intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.DEFAULT
        Select Case LCase(strImageType)
            Case "bmp" 'Windows or OS/2 Bitmap File
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_BMP
            Case "ico" 'Windows or OS/2 Icon File
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_ICO
            Case "jpg" 'Independent JPEG Group
                ' jpg, jpeg and raw files ask for accurate decoding and CMYK handling, while pcd,
                ' png, tif/tiff and gif each get their own single flag below.
                intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.JPEG_ACCURATE Or FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.JPEG_CMYK
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_JPEG
            Case "jpeg" 'Independent JPEG Group
                intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.JPEG_ACCURATE Or FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.JPEG_CMYK
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_JPEG
            Case "jng" 'JPEG Network Graphics
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_JNG
            Case "koa" 'Commodore 64 Koala Format
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_KOALA
            Case "lbm" 'Amiga IFF
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_IFF
            Case "iff" 'Amiga IFF
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_IFF
            Case "mng" 'Multiple Network Graphics
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_MNG
            Case "pbm" 'Portable Bitmap
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PBM
            Case "pcx" 'ZSoft Paintbrush File
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PCX
            Case "pcd" 'Kodak Photo CD
                intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.PCD_BASE
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PCD
            Case "png" 'Portable Network Graphics
                intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.PNG_IGNOREGAMMA
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PNG
            Case "ppm" 'Portable Pixelmap
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PPM
            Case "ras" 'Sun Raster File
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_RAS
            Case "tga" 'Truevision TGA File
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_TARGA
            Case "tif" 'Tagged Image File Format
                intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.TIFF_CMYK
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_TIFF
            Case "tiff" 'Tagged Image File Format
                intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.TIFF_CMYK
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_TIFF
            Case "wbmp" 'Wireless Bitmap
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_WBMP
            Case "psd" 'Adobe Photoshop
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PSD
            Case "cut" 'Dr. Halo
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_CUT
            Case "xbm" 'X11 Bitmap Format
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_XBM
            Case "xpm" 'X11 Pixmap Format
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_XPM
            Case "dds" 'DirectX Surface
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_DDS
            Case "gif" 'Graphics Interchange Format
                intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.GIF_LOAD256
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_GIF
            Case "hdr" 'High Dynamic Range Image
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_HDR
            Case "sgi" 'Silicon Graphics SGI image format
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_SGI
            Case "j2k" 'JPEG-2000 codestream
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_J2K
            Case "jp2" 'JPEG-2000 File Format
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_JP2
            Case "pfm" 'Portable floatmap
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PFM
            Case "pict" 'Macintosh PICT
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PICT
            ' Both "pict" and "pic" map to FIF_PICT, so the two extensions load through the same
            ' decoder.
            Case "pic" 'Autodesk PIC
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_PICT
            Case "raw" ' Pentax Raw
                intLoad = FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.JPEG_ACCURATE Or FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.JPEG_CMYK
                Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_RAW
        End Select

        ' Any extension not listed above, including an empty one, falls through to FIF_UNKNOWN
        ' with intLoad left at DEFAULT.
        Return FreeImageAPI.FREE_IMAGE_FORMAT.FIF_UNKNOWN

        Exit Function
L65:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileToPDFMain.getFreeImageFormat")
    End Function
#End Region

End Module
