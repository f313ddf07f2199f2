' Loads images through FreeImage and writes them out as PNG files in the program's temp folder.
' Each PNG gets a random seven-character name, and the new path is returned. GetBestFitSize first
' shrinks an image to fit the FIXED_WIDTH by FIXED_HEIGHT box with ScaleImage and reports the
' scaled size through its ByRef arguments. ReadImageWidth reads dimensions with System.Drawing
' alone. GetPdfPageSize_GemBoxLib maps an integer index to a GemBox PaperType.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports FreeImageAPI
Imports GemBox.Document

Public Module mBestFitImage

    ''' <summary>
    ''' The pixel box that GetBestFitSize passes to ScaleImage. The Single values become the Integer
    ''' parameters 604 and 907.
    ''' </summary>
    Const FIXED_WIDTH As Single = 604    'pixels    7      3/4 " 604
    Const FIXED_HEIGHT As Single = 907   'pixels    10.5"        907

    ''' <summary>
    ''' Returns the path of a new PNG, or "" when the image could not be loaded.
    ''' </summary>
    Public Function ProcessImageToPNG(ByVal strImagePath As String) As String
        On Error GoTo ErrorHandler
        Dim strImages As String = ""
        Dim image As Bitmap = Nothing
        ' This replaces the handler set above, so load failures no longer reach ErrorHandler. They
        ' leave image as Nothing, and the function returns "".
        On Error Resume Next
        If mFileFormats.IsFreeImageRAW(strImagePath) Then
            image = FreeImageAPI.FreeImage.LoadBitmap(strImagePath, FREE_IMAGE_LOAD_FLAGS.RAW_DISPLAY, FREE_IMAGE_FORMAT.FIF_RAW)
            ' Any nonzero error number counts as True. A RAW file that fails in display mode is
            ' then retried with its embedded preview.
            If Err.Number Then
                On Error Resume Next
                image = FreeImageAPI.FreeImage.LoadBitmap(strImagePath, FREE_IMAGE_LOAD_FLAGS.RAW_PREVIEW, FREE_IMAGE_FORMAT.FIF_RAW)
            End If
        Else
            Dim fif As FREE_IMAGE_FORMAT
            Dim flags As FREE_IMAGE_LOAD_FLAGS
            fif = mFreeImage.getFreeImageFormat(strImagePath, flags)
            image = FreeImageAPI.FreeImage.LoadBitmap(strImagePath, FREE_IMAGE_LOAD_FLAGS.DEFAULT, fif)
        End If
        If Not image Is Nothing Then
            strImages = ConvertToPNG(image)
            On Error Resume Next
            image.Dispose()
            image = Nothing
            Err.Clear()
        End If
        ' Clears any error left over from the Resume Next section so it does not reach the caller.
        Err.Clear()
        Return strImages
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description & vbNewLine & "file=" & strImagePath, Err.Number, Erl(), "mBestFitImage.ProcessImageToPNG")
        Exit Function
    End Function
    ''' <summary>
    ''' Sets bestFitWidth and bestFitHeight to the scaled size. If loading yields Nothing, it
    ''' returns "" and leaves them unchanged.
    ''' </summary>
    Public Function GetBestFitSize(ByVal strImagePath As String, ByRef bestFitWidth As Integer, ByRef bestFitHeight As Integer) _
    As String
        On Error GoTo ErrorHandler
        Dim strImages As String = ""
        Dim image As Bitmap
        Dim fif As FREE_IMAGE_FORMAT
        Dim flags As FREE_IMAGE_LOAD_FLAGS
        fif = mFreeImage.getFreeImageFormat(strImagePath, flags)
        image = FreeImageAPI.FreeImage.LoadBitmap(strImagePath, FREE_IMAGE_LOAD_FLAGS.DEFAULT, fif)
        If Not image Is Nothing Then
            image = ScaleImage(image, FIXED_HEIGHT, FIXED_WIDTH)
            bestFitWidth = image.Width
            bestFitHeight = image.Height
            ' Files judged to be web images keep their own path and are not rewritten. Every other
            ' format gets a PNG of the scaled bitmap.
            If mFileFormats.IsWebImages(strImagePath) = True Then
                strImages = strImagePath
            Else
                strImages = ConvertToPNG(image)
            End If
            On Error Resume Next
            image.Dispose()
            image = Nothing
            Err.Clear()
        End If
        Return strImages
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.GetBestFitSize")
        Exit Function
    End Function

    ''' <summary>
    ''' Builds the file name as the temp folder, a backslash, seven random characters and ".png". If
    ''' the save fails, the handler runs and the function returns Nothing.
    ''' </summary>
    Public Function ConvertToPNG(ByVal m_bmp As Bitmap) As String
        On Error GoTo ErrorHandler
        Dim strStartPath As String = fncClearEndSlash(GetWindowsTempPTPCFolder) & "\"
        Dim strRandomFilename As String = GenerateRandomString(7)
        Dim strToImagePath As String = strStartPath & strRandomFilename & ".png"
        FreeImageAPI.FreeImage.SaveBitmap(m_bmp, strToImagePath, FREE_IMAGE_SAVE_FLAGS.PNG_Z_DEFAULT_COMPRESSION)
        Return strToImagePath
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBestFitImage.ConvertToPNG")
        Exit Function
    End Function
    ''' <summary>
    ''' This overload takes a native FreeImage handle. If the Nullable has no value, .Value raises
    ''' an error, so the handler runs and Nothing is returned.
    ''' </summary>
    Public Function ConvertToPNG(ByVal m_bmp As Nullable(Of FreeImageAPI.FIBITMAP)) As String
        On Error GoTo ErrorHandler
        Dim strStartPath As String = fncClearEndSlash(GetWindowsTempPTPCFolder) & "\"
        Dim strRandomFilename As String = GenerateRandomString(7)
        Dim strToImagePath As String = strStartPath & strRandomFilename & ".png"
        FreeImageAPI.FreeImage.Save(FREE_IMAGE_FORMAT.FIF_PNG, m_bmp.Value, strToImagePath, FREE_IMAGE_SAVE_FLAGS.PNG_Z_DEFAULT_COMPRESSION)
        Return strToImagePath
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBestFitImage.ConvertToPNG_Stream")
        Exit Function
    End Function
    ''' <summary>
    ''' The target height comes first, and the width is scaled to keep the aspect ratio. For
    ''' 2000x1000 into 604x907, the width is first 1814, which exceeds 604, so it becomes 604x302.
    ''' For 1208x1814, the result is 604x907. An image no wider than TargetWidth keeps its original
    ''' size, whatever its height.
    ''' </summary>
    Public Function ScaleImage(ByVal OldImage As Image, ByVal TargetHeight As Integer, ByVal TargetWidth As Integer) As Image
        On Error GoTo ErrorHandler
        Dim actualHeight As Integer = TargetHeight
        Dim actualWidth As Integer = CInt((actualHeight / OldImage.Height) * OldImage.Width)
        If OldImage.Width > TargetWidth Then
            If actualWidth > TargetWidth Then
                actualWidth = TargetWidth
                actualHeight = CInt((actualWidth / OldImage.Width) * OldImage.Height)
            End If
        Else
            actualWidth = OldImage.Width
            actualHeight = OldImage.Height
        End If
        Return New Bitmap(OldImage, actualWidth, actualHeight)
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "DocumentProcess.ScaleImage")
        Exit Function
    End Function
    ''' <summary>
    ''' Returns False on any failure, without reporting the error. The ByRef values are set only
    ''' once the image opens.
    ''' </summary>
    Public Function ReadImageWidth(ByVal strImageFile As String, ByRef TiffWidth As Single, ByRef TiffHeight As Single) As Boolean
        On Error GoTo ErrorHandler
        Using fstream As New FileStream(strImageFile, FileMode.Open, FileAccess.Read)
            ' With validateImageData False, GDI+ does not check the full image data when reading
            ' the header, so the size can be read without a complete decode.
            Using originalImage As Image = Image.FromStream(fstream, useEmbeddedColorManagement:=False, validateImageData:=False)
                TiffWidth = originalImage.Size.Width
                TiffHeight = originalImage.Size.Height
            End Using
        End Using
        Return True
        Exit Function
ErrorHandler:
        Err.Clear()
        Return False
    End Function

    ''' <summary>
    ''' Indices 0 to 9 each select one paper type. Any other value, such as 12 or -1, falls to
    ''' Envelope10, the same type as index 4.
    ''' </summary>
    Public Function GetPdfPageSize_GemBoxLib(ByVal intPaperSize As Integer) As GemBox.Document.PaperType
        On Error GoTo ErrorHandler
        Dim PAPERSIZE As PaperType
        Select Case intPaperSize
            Case 0
                PAPERSIZE = PaperType.A3
            Case 1
                PAPERSIZE = PaperType.Executive
            Case 2
                PAPERSIZE = PaperType.Standard16k195x260mm
            Case 3
                PAPERSIZE = PaperType.Envelope9
            Case 4
                PAPERSIZE = PaperType.Envelope10
            Case 5
                PAPERSIZE = PaperType.Envelope12
            Case 6
                PAPERSIZE = PaperType.Standard32k97x151mm
            Case 7
                PAPERSIZE = PaperType.Envelope14
            Case 8
                PAPERSIZE = PaperType.JapanesePostcardReply
            Case 9
                PAPERSIZE = PaperType.A6Paper105x148mm
            Case Else
                PAPERSIZE = PaperType.Envelope10
        End Select
        GetPdfPageSize_GemBoxLib = PAPERSIZE
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSupportingFunctions.GetPdfPageSize_GemBoxLib")
        Exit Function
    End Function

End Module
