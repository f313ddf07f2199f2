''' <summary>
''' Which files the Gmail to PDF Converter takes (as the FileToPDF helper, 081, names them) and how it converts them, by file name extension: Word
''' (documents, web pages, text), Excel, PowerPoint, images, PDF, and the containers it opens
''' (ZIP, MSG, EML).
''' </summary>
Public Module mFileFormats

    Private ReadOnly arrWordDocs As String() = {"doc", "docx", "docm", "dot", "dotx", "dotm", "rtf", "txt", "htm", "html", "mht", "mhtml", "xml", "odt", "wpd", "wps", "folder"}
    Private ReadOnly arrExcelDocs As String() = {"xls", "xlsx", "xlsm", "xlsb", "xlt", "xltx", "csv", "ods"}
    Private ReadOnly arrPowerPointDocs As String() = {"ppt", "pptx", "pptm", "pps", "ppsx", "pot", "potx", "odp"}
    Private ReadOnly arrImageDocs As String() = {"bmp", "jpg", "jpeg", "jpe", "gif", "png", "tif", "tiff", "emf", "wmf", "ico"}
    Private ReadOnly arrContainers As String() = {"zip", "msg", "eml"}
    ' Programs, links and system files are never queued.
    Private ReadOnly arrBanned As String() = {"exe", "dll", "com", "bat", "cmd", "msi", "sys", "lnk", "scr", "pif", "cpl", "ocx", "drv", "tmp"}

    Private Function Ext(ByVal strFile As String) As String
        ' A bare file name has no folder part to strip.
        Dim strName As String = fncGetFileName(strFile)
        If strName = "" Then strName = strFile
        Return LCase(GetExtensionNameWithoutDotFromFileName(strName))
    End Function

    Public Function IsWordDocs(ByVal strFile As String) As Boolean
        Return arrWordDocs.Contains(Ext(strFile))
    End Function

    Public Function IsExcelDocs(ByVal strFile As String) As Boolean
        Return arrExcelDocs.Contains(Ext(strFile))
    End Function

    Public Function IsPowerPointDocs(ByVal strFile As String) As Boolean
        Return arrPowerPointDocs.Contains(Ext(strFile))
    End Function

    Public Function IsImageDocs(ByVal strFile As String) As Boolean
        Return arrImageDocs.Contains(Ext(strFile))
    End Function

    Public Function IsPdfFile(ByVal strFile As String) As Boolean
        Return Ext(strFile) = "pdf"
    End Function

    Public Function IsTiffFile(ByVal strFile As String) As Boolean
        Return Ext(strFile) = "tif" OrElse Ext(strFile) = "tiff"
    End Function

    ''' <summary>Formats System.Drawing reads itself.</summary>
    Public Function IsGDIPlusSupportedImageFormat(ByVal strFile As String) As Boolean
        Return {"bmp", "jpg", "jpeg", "jpe", "gif", "png", "tif", "tiff", "emf", "wmf", "ico"}.Contains(Ext(strFile))
    End Function

    ''' <summary>Images a web page shows: JPEG, PNG and GIF.</summary>
    Public Function IsWebImages(ByVal strFile As String) As Boolean
        Return {"jpg", "jpeg", "jpe", "png", "gif"}.Contains(Ext(strFile))
    End Function

    ''' <summary>A file FileToPDF converts (or, for a PDF, copies).</summary>
    Public Function IsSupportedSourceFileFormat(ByVal strFile As String) As Boolean
        Return IsWordDocs(strFile) OrElse IsExcelDocs(strFile) OrElse IsPowerPointDocs(strFile) OrElse IsImageDocs(strFile) OrElse IsPdfFile(strFile)
    End Function

    ''' <summary>A file of an extracted folder that is converted as it is (containers are opened first).</summary>
    Public Function IsSupportedSourceFileFormatForDirectConversion(ByVal strFile As String) As Boolean
        Return IsSupportedSourceFileFormat(strFile)
    End Function

    ''' <summary>A PDF is copied, not opened in Word.</summary>
    Public Function IsWordUnfriendlyFileFormat(ByVal strFile As String) As Boolean
        Return IsPdfFile(strFile)
    End Function

    ''' <summary>A file the queue takes: a convertible file or a container (ZIP, MSG, EML).</summary>
    Public Function IsFileExtensionSupported(ByVal strFile As String) As Boolean
        Return IsSupportedSourceFileFormat(strFile) OrElse arrContainers.Contains(Ext(strFile))
    End Function

    Public Function IsBannedFileExtension(ByVal strFile As String) As Boolean
        Return arrBanned.Contains(Ext(strFile))
    End Function

    ''' <summary>Images the image-to-PDF path places directly: JPEG, PNG, GIF, BMP, TIFF, WMF.</summary>
    Public Function IsiTextSupportedImageFormat(ByVal strFile As String) As Boolean
        Return {"jpg", "jpeg", "jpe", "png", "gif", "bmp", "tif", "tiff", "wmf"}.Contains(Ext(strFile))
    End Function

    ''' <summary>Camera RAW files (read through FreeImage's RAW loader).</summary>
    Public Function IsFreeImageRAW(ByVal strFile As String) As Boolean
        Return {"raw", "cr2", "crw", "nef", "nrw", "arw", "srf", "sr2", "dng", "orf", "rw2", "pef", "raf", "mrw", "kdc", "dcr", "3fr", "erf", "mef", "mos", "x3f"}.Contains(Ext(strFile))
    End Function

End Module
