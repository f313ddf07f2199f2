' Prepares image files for PDF output. An image is loaded through FreeImage, optionally shrunk to
' a paper size, and shrunk again if it reaches the Word automation maximum point dimensions. It is
' then written as a temporary PNG unless it is a web image. ScaleImage does both resizes, and
' ConvertToPNG writes the file. ReadImageWidth separately reads an image's dimensions, and errors
' go to subGlobalErrorHandler.
Imports System.IO
Imports System.Drawing
Imports PeldeNor.FileToPDFHelper
Imports SelectPdf
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Public Module mBestFitImage
    ''' <summary>
    ''' Returns the path to pass on and sets the ByRef sizes to the final pixel dimensions. If
    ''' loading fails, the sizes are left untouched and an empty string is returned, because the On
    ''' Error Resume Next below stops load errors from reaching Error_Handling.
    ''' </summary>
    Function ProcessImageToPNG(strImagePath As String,
                               ByRef bestFitWidth As Integer,
                               ByRef bestFitHeight As Integer,
                               Optional intOriginalSizeImage As Integer = -2,
                               Optional intPaperSize As Integer = -2) As String
10:     On Error GoTo Error_Handling

30:     Dim strReturnImagePath As String = ""
40:     Dim objImage As Bitmap = Nothing

50:     On Error Resume Next
60:     If IsFreeImageRAW(strImagePath) Then
70:         objImage = FreeImageAPI.FreeImage.LoadBitmap(strImagePath,
                                                         FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.RAW_DISPLAY,
                                                         FreeImageAPI.FREE_IMAGE_FORMAT.FIF_RAW)
            ' Clears any error from the display decode; if that decode yields no bitmap, the
            ' embedded preview is tried instead.
            Err.Clear()
80:         If IsNothing(objImage) Then
90:             On Error Resume Next
110:            objImage = FreeImageAPI.FreeImage.LoadBitmap(strImagePath,
                                                             FreeImageAPI.FREE_IMAGE_LOAD_FLAGS.RAW_PREVIEW,
                                                             FreeImageAPI.FREE_IMAGE_FORMAT.FIF_RAW)
120:        End If
130:    Else
140:        Dim imageformat As FreeImageAPI.FREE_IMAGE_FORMAT
150:        Dim flag As FreeImageAPI.FREE_IMAGE_LOAD_FLAGS = 0
160:        imageformat = getFreeImageFormat(strImagePath, flag)

170:        objImage = FreeImageAPI.FreeImage.LoadBitmap(strImagePath, 0, imageformat)
180:    End If

190:    If IsNothing(objImage) = False Then
200:        If intOriginalSizeImage = -2 Then
                ' The default -2 becomes 1, so only an explicit 0 scales the image to the paper
                ' size.
                intOriginalSizeImage = 1
            End If

210:        If intOriginalSizeImage = 0 Then
230:            Dim CONST_SIZETORECT As PdfCustomPageSize = GetImageSize(intPaperSize)
240:            objImage = ScaleImage(objImage, CONST_SIZETORECT.Height, CONST_SIZETORECT.Width)
250:            CONST_SIZETORECT = Nothing
260:        End If

270:        bestFitWidth = objImage.Width
280:        bestFitHeight = objImage.Height
290:        If bestFitWidth >= mWordAutomation.CONST_POINTS_MAX_WIDTH Or bestFitHeight >= mWordAutomation.CONST_POINTS_MAX_HEIGHT Then
300:            Dim CONST_SIZETORECT As RectangleF
                ' Images reaching either maximum are scaled again, and the ByRef sizes are
                ' refreshed from the result.
                CONST_SIZETORECT = New RectangleF(0, 0, mWordAutomation.CONST_POINTS_MAX_WIDTH, mWordAutomation.CONST_POINTS_MAX_HEIGHT)

310:            objImage = ScaleImage(objImage, CONST_SIZETORECT.Height, CONST_SIZETORECT.Width)
320:            CONST_SIZETORECT = Nothing

330:            bestFitWidth = objImage.Width
340:            bestFitHeight = objImage.Height
350:        End If
360:        If IsWebImages(strImagePath) Then
370:            strReturnImagePath = strImagePath
380:        Else
390:            strReturnImagePath = ConvertToPNG(objImage)
400:        End If

410:        On Error Resume Next
420:        objImage.Dispose()
430:        objImage = Nothing
440:        Err.Clear()
450:    End If
460:    Err.Clear()
470:    Return strReturnImagePath
        Exit Function

' Logs the error with the file path, after which the function returns Nothing.
Error_Handling:
490:    subGlobalErrorHandler(Err.Description & vbCrLf & "file=" & strImagePath, Err.Number, Erl, "mBestFitImage.ProcessImageToPNG")
        Exit Function
    End Function
    ''' <summary>
    ''' Saves the bitmap as a PNG with a GUID name in the Windows temp folder and returns that path;
    ''' nothing here deletes the file.
    ''' </summary>
    Function ConvertToPNG(m_bmp As Bitmap) As String
10:     On Error GoTo Error_Handling
20:     Dim PDFImage As String = fncClearEndSlash(mFileHandling.GetWindowsTempFolder) & "\" & mFileHandling.GenerateGUID() & ".png"
        FreeImageAPI.FreeImage.SaveBitmap(m_bmp, PDFImage,
                                          FreeImageAPI.FREE_IMAGE_SAVE_FLAGS.PNG_Z_DEFAULT_COMPRESSION)
40:     Return PDFImage
Error_Handling:

60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBestFitImage.ConvertToPNG")
        Exit Function
    End Function
    ''' <summary>
    ''' Scales by height first, then clamps to width, and never enlarges. For example, 2000x1000
    ''' with target height 500 and width 400 gives width 500/1000*2000 = 1000, which exceeds 400, so
    ''' the result is width 400 and height 400/2000*1000 = 200. If the original width is at most
    ''' TargetWidth, the original size is kept.
    ''' </summary>
    Public Function ScaleImage(OldImage As Image, TargetHeight As Int32, TargetWidth As Int32) As Image
10:     On Error GoTo Error_Handling
20:     Dim NewHeight As Int32 = TargetHeight
30:     Dim NewWidth As Int32 = CInt(NewHeight / OldImage.Height * OldImage.Width)

40:     If OldImage.Width > TargetWidth Then
50:         If NewWidth > TargetWidth Then
60:             NewWidth = TargetWidth
70:             NewHeight = CInt(NewWidth / OldImage.Width * OldImage.Height)
80:         End If
90:     Else
100:        NewWidth = OldImage.Width
110:        NewHeight = OldImage.Height
120:    End If
130:    Return New Bitmap(OldImage, NewWidth, NewHeight)
' On error the handler logs it and the function returns Nothing.
Error_Handling:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mBestFitImage.ScaleImage")
    End Function
    ''' <summary>
    ''' Opens the file read-only and loads it with validateImageData False to read its width and
    ''' height. Returns False on any error, which may leave the ByRef values unset.
    ''' </summary>
    Public Function ReadImageWidth(strImageFile As String,
                                   ByRef TiffWidth As Single,
                                   ByRef TiffHeight As Single) As Boolean
10:     On Error GoTo Error_Handling
20:     Using fs As New IO.FileStream(strImageFile, IO.FileMode.Open, IO.FileAccess.Read)
30:         Using img As Image = Image.FromStream(fs, False, False)
40:             TiffWidth = img.Width
50:             TiffHeight = img.Height
60:         End Using
70:     End Using
80:     Return True
Error_Handling:
100:    Err.Clear()
110:    Return False
    End Function
End Module
