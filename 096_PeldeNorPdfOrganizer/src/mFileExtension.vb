''' <summary>
''' File-type tests by extension, used to pick the converter for a file (mMain.FileToPDF) and to
''' filter the files added as attachments.
''' </summary>
Public Module mFileExtension

    Private Const GEMBOX_DOCUMENT_EXT As String = "|docx|docm|dotx|dotm|doc|dot|rtf|txt|htm|html|odt|xml|log|vb|c|h|config|ini|css|"
    Private Const WORD_EXT As String = "|mht|mhtml|wpd|wps|"
    Private Const GEMBOX_SPREADSHEET_EXT As String = "|xlsx|xlsm|xltx|xltm|xls|xlt|ods|csv|"
    Private Const EXCEL_EXT As String = "|xl|xlsb|xlam|xla|xlm|xlw|odc|uxdc|prn|"
    Private Const GEMBOX_PRESENTATION_EXT As String = "|pptx|ppt|"
    Private Const POWERPOINT_EXT As String = "|pptm|ppsx|pps|ppsm|potx|pot|potm|odp|"
    Private Const IMAGE_EXT As String = "|bmp|cut|dds|ico|gif|jpg|jpeg|lbm|pcd|pcx|pic|png|psd|sgi|tga|tif|tiff|j2k|jp2|jb2|jbig2|wmf|exr|hdr|iff|jng|ppm|pgm|pbm|pfm|ras|wbmp|xbm|xpm|mng|koa|"
    Private Const RAW_EXT As String = "|raw|nef|nrw|cr2|crw|pef|arw|srw|sr2|orf|mrw|mdc|dcr|kdc|mos|erf|raf|3fr|dng|mef|rw2|x3f|srf|ari|bay|cri|cap|iiq|eip|dcs|drf|k25|fff|ptx|pxn|r3d|rwl|rwz|cs1|cxi|j6i|"
    Private Const GDIPLUS_EXT As String = "|bmp|gif|jpg|jpeg|png|tif|tiff|ico|"
    Private Const WORD_UNFRIENDLY_EXT As String = "|pdf|zip|"
    Private Const BANNED_EXT As String = "|exe|dll|com|bat|cmd|scr|pif|msi|msp|vbs|vbe|js|jse|wsf|wsh|ps1|cpl|reg|lnk|hta|jar|"

    ''' <summary>The extension of a file name or path, lower case, without the dot ("" if none).</summary>
    Private Function Ext(ByVal strFile As String) As String
        On Error GoTo L0
        Dim strName As String = fncGetFileName(strFile)
        Dim intDot As Integer = InStrRev(strName, ".")
        If intDot = 0 Then Return ""
        Return LCase(Mid(strName, intDot + 1))
L0:
        Return ""
    End Function

    Private Function InList(ByVal strFile As String, ByVal strList As String) As Boolean
        Dim strExt As String = Ext(strFile)
        If strExt = "" Then Return False
        Return InStr(strList, "|" & strExt & "|") > 0
    End Function

    Public Function IsPdfFile(ByVal strFile As String) As Boolean
        Return Ext(strFile) = "pdf"
    End Function

    Public Function IsTiffFile(ByVal strFile As String) As Boolean
        Return InList(strFile, "|tif|tiff|")
    End Function

    ''' <summary>Any file whose extension the open-file filter lists (SUPPORTED_FILES_FILTER).</summary>
    Public Function IsSupportedSourceFileFormat(ByVal strFile As String) As Boolean
        Dim strExt As String = Ext(strFile)
        If strExt = "" Then Return False
        Return InStr(";" & LCase(SUPPORTED_FILES_FILTER) & ";", ";*." & strExt & ";") > 0
    End Function

    ''' <summary>Files no office converter takes: PDFs (copied as they are) and ZIP archives.</summary>
    Public Function IsWordUnfriendlyFileFormat(ByVal strFile As String) As Boolean
        Return InList(strFile, WORD_UNFRIENDLY_EXT)
    End Function

    Public Function IsGemBoxDocumentDocs(ByVal strFile As String) As Boolean
        Return InList(strFile, GEMBOX_DOCUMENT_EXT)
    End Function

    Public Function IsWordDocs(ByVal strFile As String) As Boolean
        Return InList(strFile, WORD_EXT) OrElse InList(strFile, GEMBOX_DOCUMENT_EXT)
    End Function

    Public Function IsGemBoxSpreadSheetDocs(ByVal strFile As String) As Boolean
        Return InList(strFile, GEMBOX_SPREADSHEET_EXT)
    End Function

    Public Function IsExcelDocs(ByVal strFile As String) As Boolean
        Return InList(strFile, EXCEL_EXT) OrElse InList(strFile, GEMBOX_SPREADSHEET_EXT)
    End Function

    Public Function IsGemBoxPresentationDocs(ByVal strFile As String) As Boolean
        Return InList(strFile, GEMBOX_PRESENTATION_EXT)
    End Function

    Public Function IsPowerPointDocs(ByVal strFile As String) As Boolean
        Return InList(strFile, POWERPOINT_EXT) OrElse InList(strFile, GEMBOX_PRESENTATION_EXT)
    End Function

    Public Function IsImageDocs(ByVal strFile As String) As Boolean
        Return InList(strFile, IMAGE_EXT) OrElse InList(strFile, RAW_EXT)
    End Function

    ''' <summary>Camera RAW files, read through the FreeImage RAW loader.</summary>
    Public Function IsFreeImageRAW(ByVal strFile As String) As Boolean
        Return InList(strFile, RAW_EXT)
    End Function

    ''' <summary>Images System.Drawing reads directly.</summary>
    Public Function IsGDIPlusSupportedImageFormat(ByVal strFile As String) As Boolean
        Return InList(strFile, GDIPLUS_EXT)
    End Function

    ''' <summary>Executable and script files, never embedded or converted.</summary>
    Public Function IsBannedFileFormat(ByVal strFile As String) As Boolean
        Return InList(strFile, BANNED_EXT)
    End Function

End Module
