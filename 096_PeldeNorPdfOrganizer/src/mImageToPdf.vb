' Image helpers that straighten JPEGs by their EXIF orientation tag, read pixel dimensions, fit an
' image into a fixed-size bitmap and paint a light-gray border in place. Both LoadImageList
' overloads scale to the box width first, and to the box height if the height would overflow. A
' 400x200 source in a 100x100 box gives height 100*0.5 = 50, drawn 100x50 at X 0, Y 25. The path
' overload also outlines the drawn area with a 2-pixel pen.
Imports System.IO
Imports System.Drawing.Imaging

Public Module mImageToPdf

    'ROTATE THE IMAGE FILE BASED ON THE TAGS FOUND FROM JPEG
    Public Function RotateJPEGFromExifTag(ByVal sImageFilePath As String) As Boolean
        ' 0x112 is the EXIF Orientation tag. The file is read fully into memory before decoding so
        ' no handle stays open, which lets it be deleted and re-saved as JPEG in place.
        Const Orientation As Integer = &H112
10:     On Error GoTo ErrorHandlers
20:     Dim flipType As System.Drawing.RotateFlipType = RotateFlipType.RotateNoneFlipNone
30:     Dim imageFile As Bitmap = Image.FromStream(New MemoryStream(File.ReadAllBytes(sImageFilePath)))
40:     Dim propItems() As PropertyItem = imageFile.PropertyItems
50:     Dim bTagExists As Boolean = False
60:     For Each propItem As PropertyItem In propItems
70:         If propItem.Id = Orientation Then
80:             Dim orientationValue As Short = BitConverter.ToInt16(propItem.Value, 0)
90:             Select Case orientationValue
                    ' Values 1, 3, 6 and 8 are the unmirrored orientations: upright, 180°, and 90°
                    ' or 270° clockwise turns. Mirrored values 2, 4, 5 and 7, or a missing tag,
                    ' leave flipType unchanged, so the file is untouched and False is returned.
                    Case 1
100:                    flipType = RotateFlipType.RotateNoneFlipNone
110:                Case 3
120:                    flipType = RotateFlipType.RotateNoneFlipXY
130:                Case 6
140:                    flipType = RotateFlipType.Rotate90FlipNone
150:                Case 8
160:                    flipType = RotateFlipType.Rotate270FlipNone
170:            End Select
            End If
180:    Next propItem
190:    If flipType <> RotateFlipType.RotateNoneFlipNone Then
200:        imageFile.RotateFlip(flipType)
210:        File.Delete(sImageFilePath)
220:        imageFile.Save(sImageFilePath, ImageFormat.Jpeg)
230:        bTagExists = True
240:    End If
250:    Return bTagExists
' Any failure, such as a file that isn't an image, ends here and returns False, the Boolean
' default.
ErrorHandlers:
        Err.Clear()
    End Function

    ''' <summary>
    ''' FromStream runs with image-data validation off. Both dimensions go out through the ByRef
    ''' arguments, which keep their old values if opening or decoding fails, and the result is then
    ''' False.
    ''' </summary>
    Public Function ReadImageWidth(ByVal strImageFile As String, ByRef TiffWidth As Single, ByRef TiffHeight As Single) As Boolean
10:     On Error GoTo EH
20:     Using original As New IO.FileStream(strImageFile, IO.FileMode.Open, IO.FileAccess.Read),
        fullSizeImage As System.Drawing.Image = System.Drawing.Image.FromStream(original, False, False)
40:         TiffWidth = fullSizeImage.Width
50:         TiffHeight = fullSizeImage.Height
60:     End Using
80:     Return True
EH:
100:    Err.Clear()
110:    Return False
    End Function


    'SCALE IMAGE
    Public Function LoadImageList(picImage As System.Drawing.Image, imageWidth As Integer, imageHeight As Integer) As Image
10:     On Error GoTo ErrorHandler
20:     Dim ss As Bitmap = Nothing
30:     Dim originalBMP As Bitmap = Nothing

50:     Dim X As Decimal = 0
60:     Dim Y As Decimal = 0
70:     Dim width As Decimal = 0
80:     Dim height As Decimal = 0

90:     originalBMP = New Bitmap(picImage)
100:    ss = New Bitmap(imageWidth, imageHeight)

110:    Dim g As Graphics = Graphics.FromImage(ss)
120:    Dim ratio As Decimal
130:    ratio = originalBMP.Height / originalBMP.Width
140:    width = ss.Width
150:    height = ss.Width * ratio

160:    If height > ss.Height Then
180:        ratio = originalBMP.Width / originalBMP.Height
190:        height = ss.Height
200:        width = ss.Height * ratio
210:    End If

        'Center rectangle.
220:    X = (ss.Width - width) / 2
230:    Y = (ss.Height - height) / 2
240:    g.DrawImage(originalBMP, CType(X, Single), CType(Y, Single), CType(width, Single), CType(height, Single))

280:    originalBMP.Dispose()

290:    Return ss

' A zero or negative box size makes New Bitmap throw. That and any other failure go to
' subGlobalErrorHandler, and the function returns Nothing.
ErrorHandler:
310:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "LoadImageList")
    End Function

    'SCALE IMAGE
    Public Function LoadImageList(picFile As String, imageWidth As Integer, imageHeight As Integer) As Image
10:     On Error GoTo ErrorHandler
20:     Dim ss As Bitmap = Nothing
30:     Dim originalBMP As Bitmap = Nothing

50:     Dim X As Decimal = 0
60:     Dim Y As Decimal = 0
70:     Dim width As Decimal = 0
80:     Dim height As Decimal = 0

90:     originalBMP = New Bitmap(picFile)
100:    ss = New Bitmap(imageWidth, imageHeight)
110:    Dim g As Graphics = Graphics.FromImage(ss)
120:    Dim ratio As Decimal
130:    ratio = originalBMP.Height / originalBMP.Width
140:    width = ss.Width
150:    height = ss.Width * ratio

160:    If height > ss.Height Then
180:        ratio = originalBMP.Width / originalBMP.Height
190:        height = ss.Height
200:        width = ss.Height * ratio
210:    End If

        'Center rectangle.
220:    X = (ss.Width - width) / 2
230:    Y = (ss.Height - height) / 2
240:    g.DrawImage(originalBMP, CType(X, Single), CType(Y, Single), CType(width, Single), CType(height, Single))

        ' Create a new pen.
260:    Dim pen As New Pen(Color.LightGray, 2)
        ' Draw a border around the image.
270:    g.DrawRectangle(pen, CType(X, Single), CType(Y, Single), CType(width, Single), CType(height, Single))

280:    originalBMP.Dispose()

290:    Return ss

' Same handling as the Image overload, and also reached when picFile can't be loaded as a bitmap.
ErrorHandler:
310:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "LoadImageList")
    End Function

    ' http://www.helixoft.com/blog/drawing-directly-to-the-system-drawing-image.html
    ' Appends a solid border of a specified width and color 
    ' to an System.Drawing.Image "in-place" - drawing directly 
    ' to the image. 
    Public Function AppendBorder(ByVal original As System.Drawing.Image, ByVal borderWidth As Integer) As System.Drawing.Image
10:     On Error GoTo ErrorHandler

30:     Dim borderBrush As New System.Drawing.Pen(System.Drawing.Color.LightGray, borderWidth * 2)

40:     Dim gr As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(original)
50:     gr.DrawImage(original, New System.Drawing.Point(borderWidth, borderWidth))
60:     gr.DrawRectangle(borderBrush, 0, 0, original.Width, original.Height)
70:     gr.Dispose()

80:     Return original

' Strokes the rectangle with a pen 2*borderWidth wide centred on the image edge, so with
' borderWidth 5 a 5-pixel band shows inside each edge. The passed instance is changed and
' returned. Failures, such as Graphics.FromImage on an indexed-pixel image, return Nothing.
ErrorHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "AppendBorder")
    End Function


End Module
