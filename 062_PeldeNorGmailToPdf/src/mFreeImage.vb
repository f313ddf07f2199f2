Imports FreeImageAPI

''' <summary>
''' The FreeImage file type of an image file (by its extension), as mBestFitImage asks it before
''' loading the image through FreeImageAPI.
''' </summary>
Public Module mFreeImage

    Public Function getFreeImageFormat(ByVal strImagePath As String, ByRef flags As FREE_IMAGE_LOAD_FLAGS) As FREE_IMAGE_FORMAT
        flags = FREE_IMAGE_LOAD_FLAGS.DEFAULT
        Select Case LCase(GetExtensionNameWithoutDotFromFileName(strImagePath))
            Case "bmp" : Return FREE_IMAGE_FORMAT.FIF_BMP
            Case "jpg", "jpeg", "jpe" : Return FREE_IMAGE_FORMAT.FIF_JPEG
            Case "png" : Return FREE_IMAGE_FORMAT.FIF_PNG
            Case "gif" : Return FREE_IMAGE_FORMAT.FIF_GIF
            Case "tif", "tiff" : Return FREE_IMAGE_FORMAT.FIF_TIFF
            Case "ico" : Return FREE_IMAGE_FORMAT.FIF_ICO
            Case Else
                If IsFreeImageRAW(strImagePath) Then Return FREE_IMAGE_FORMAT.FIF_RAW
                Return FREE_IMAGE_FORMAT.FIF_UNKNOWN
        End Select
    End Function

End Module
