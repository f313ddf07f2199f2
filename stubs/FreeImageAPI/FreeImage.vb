' Stand-in for FreeImage.NET (namespace FreeImageAPI): loading and saving images with
' System.Drawing (Mono's libgdiplus). Formats libgdiplus cannot read (camera RAW and the like) fail
' to load with an exception, as an unsupported file does.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

Namespace FreeImageAPI

    Public Enum FREE_IMAGE_FORMAT
        FIF_UNKNOWN = -1
        FIF_BMP = 0
        FIF_ICO = 1
        FIF_JPEG = 2
        FIF_JNG = 3
        FIF_KOALA = 4
        FIF_LBM = 5
        FIF_IFF = 5
        FIF_MNG = 6
        FIF_PBM = 7
        FIF_PBMRAW = 8
        FIF_PCD = 9
        FIF_PCX = 10
        FIF_PGM = 11
        FIF_PGMRAW = 12
        FIF_PNG = 13
        FIF_PPM = 14
        FIF_PPMRAW = 15
        FIF_RAS = 16
        FIF_TARGA = 17
        FIF_TIFF = 18
        FIF_WBMP = 19
        FIF_PSD = 20
        FIF_CUT = 21
        FIF_XBM = 22
        FIF_XPM = 23
        FIF_DDS = 24
        FIF_GIF = 25
        FIF_HDR = 26
        FIF_FAXG3 = 27
        FIF_SGI = 28
        FIF_EXR = 29
        FIF_J2K = 30
        FIF_JP2 = 31
        FIF_PFM = 32
        FIF_PICT = 33
        FIF_RAW = 34
    End Enum

    <Flags>
    Public Enum FREE_IMAGE_LOAD_FLAGS
        [DEFAULT] = 0
        GIF_LOAD256 = 1
        GIF_PLAYBACK = 2
        ICO_MAKEALPHA = 1
        JPEG_FAST = 1
        JPEG_ACCURATE = 2
        JPEG_CMYK = 4
        JPEG_EXIFROTATE = 8
        PCD_BASE = 1
        PCD_BASEDIV4 = 2
        PCD_BASEDIV16 = 3
        PNG_IGNOREGAMMA = 1
        TARGA_LOAD_RGB888 = 1
        TIFF_CMYK = 1
        RAW_PREVIEW = 1
        RAW_DISPLAY = 2
    End Enum

    <Flags>
    Public Enum FREE_IMAGE_SAVE_FLAGS
        [DEFAULT] = 0
        PNG_Z_BEST_SPEED = 1
        PNG_Z_DEFAULT_COMPRESSION = 6
        PNG_Z_BEST_COMPRESSION = 9
        PNG_Z_NO_COMPRESSION = 256
        PNG_INTERLACED = 512
        JPEG_QUALITYSUPERB = 128
        JPEG_QUALITYGOOD = 256
        JPEG_QUALITYNORMAL = 4096
        TIFF_LZW = 16384
        TIFF_NONE = 2048
    End Enum

    ''' <summary>A loaded image (the bitmap it holds).</summary>
    Public Structure FIBITMAP
        Friend Bitmap As Bitmap
        Public ReadOnly Property IsNull As Boolean
            Get
                Return Bitmap Is Nothing
            End Get
        End Property
    End Structure

    Public NotInheritable Class FreeImage

        Private Shared ReadOnly Readable As FREE_IMAGE_FORMAT() = {FREE_IMAGE_FORMAT.FIF_BMP, FREE_IMAGE_FORMAT.FIF_ICO, FREE_IMAGE_FORMAT.FIF_JPEG,
            FREE_IMAGE_FORMAT.FIF_PNG, FREE_IMAGE_FORMAT.FIF_TIFF, FREE_IMAGE_FORMAT.FIF_GIF, FREE_IMAGE_FORMAT.FIF_UNKNOWN}

        Public Shared Function IsAvailable() As Boolean
            Return True
        End Function

        ''' <summary>Loads the file into a new Bitmap (the file is not held open).</summary>
        Public Shared Function LoadBitmap(ByVal filename As String, ByVal flags As FREE_IMAGE_LOAD_FLAGS, ByVal format As FREE_IMAGE_FORMAT) As Bitmap
            If Not File.Exists(filename) Then Throw New FileNotFoundException("File not found: " & filename)
            If Not Readable.Contains(format) Then
                Throw New BadImageFormatException("Image format " & format.ToString() & " cannot be read: " & filename)
            End If
            Dim bytes As Byte() = File.ReadAllBytes(filename)
            Using ms As New MemoryStream(bytes)
                Using img As Image = Image.FromStream(ms)
                    Return New Bitmap(img)
                End Using
            End Using
        End Function

        Public Shared Function LoadBitmap(ByVal filename As String) As Bitmap
            Return LoadBitmap(filename, FREE_IMAGE_LOAD_FLAGS.DEFAULT, FREE_IMAGE_FORMAT.FIF_UNKNOWN)
        End Function

        Public Shared Function Load(ByVal format As FREE_IMAGE_FORMAT, ByVal filename As String, ByVal flags As FREE_IMAGE_LOAD_FLAGS) As FIBITMAP
            Return New FIBITMAP With {.Bitmap = LoadBitmap(filename, flags, format)}
        End Function

        Public Shared Sub Unload(ByVal dib As FIBITMAP)
            If dib.Bitmap IsNot Nothing Then dib.Bitmap.Dispose()
        End Sub

        Private Shared Function FormatFor(ByVal f As FREE_IMAGE_FORMAT) As ImageFormat
            Select Case f
                Case FREE_IMAGE_FORMAT.FIF_BMP : Return ImageFormat.Bmp
                Case FREE_IMAGE_FORMAT.FIF_JPEG : Return ImageFormat.Jpeg
                Case FREE_IMAGE_FORMAT.FIF_GIF : Return ImageFormat.Gif
                Case FREE_IMAGE_FORMAT.FIF_TIFF : Return ImageFormat.Tiff
                Case FREE_IMAGE_FORMAT.FIF_ICO : Return ImageFormat.Icon
                Case Else : Return ImageFormat.Png
            End Select
        End Function

        Private Shared Function FormatFromName(ByVal filename As String) As FREE_IMAGE_FORMAT
            Select Case Path.GetExtension(filename).ToLowerInvariant()
                Case ".bmp" : Return FREE_IMAGE_FORMAT.FIF_BMP
                Case ".jpg", ".jpeg", ".jpe" : Return FREE_IMAGE_FORMAT.FIF_JPEG
                Case ".gif" : Return FREE_IMAGE_FORMAT.FIF_GIF
                Case ".tif", ".tiff" : Return FREE_IMAGE_FORMAT.FIF_TIFF
                Case Else : Return FREE_IMAGE_FORMAT.FIF_PNG
            End Select
        End Function

        ''' <summary>Saves the bitmap in the format its file name names (PNG otherwise).</summary>
        Public Shared Function SaveBitmap(ByVal bitmap As Bitmap, ByVal filename As String, ByVal flags As FREE_IMAGE_SAVE_FLAGS) As Boolean
            Return SaveBitmap(bitmap, filename, FormatFromName(filename), flags)
        End Function

        Public Shared Function SaveBitmap(ByVal bitmap As Bitmap, ByVal filename As String, ByVal format As FREE_IMAGE_FORMAT, ByVal flags As FREE_IMAGE_SAVE_FLAGS) As Boolean
            filename = NativePath(filename)
            bitmap.Save(filename, FormatFor(format))
            Return True
        End Function

        Public Shared Function Save(ByVal format As FREE_IMAGE_FORMAT, ByVal dib As FIBITMAP?, ByVal filename As String, ByVal flags As FREE_IMAGE_SAVE_FLAGS) As Boolean
            If Not dib.HasValue OrElse dib.Value.Bitmap Is Nothing Then Throw New ArgumentNullException(NameOf(dib))
            Return SaveBitmap(dib.Value.Bitmap, filename, format, flags)
        End Function

        Private Shared Function NativePath(ByVal p As String) As String
            If Path.DirectorySeparatorChar = "/"c Then p = p.Replace("\"c, "/"c)
            Return p
        End Function
    End Class

End Namespace
