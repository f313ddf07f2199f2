''' <summary>
''' Holds the conversion dialog settings for four modes (single file, zip, tiff and multiple files)
''' and moves them to and from a keyed store through ReadSettingFromRegistry and
''' WriteSettingToRegistry, which take a section, a key and, on read, a default string. Each public
''' Read method first runs ReadUICommon for the watermark, Bates, security and output-folder values,
''' then reads its own section. Each public Save method mirrors this with SaveUICommon. Because the
''' common values sit outside any mode's section, saving from one mode changes what every other mode
''' reads next. Numbers and flags are stored as text and converted back on read, and every method
''' swallows its errors.
''' </summary>
Public Class cUISettings

    ''' <summary>
    ''' Each Choice/CustomFolder pair is read (defaults 0 and an empty folder) and written only by
    ''' the Read and Save methods of its own mode, so on a fresh instance the other modes' pairs
    ''' stay 0 and Nothing.
    ''' </summary>
    Public SingleFile_Choice As Integer
    Public SingleFile_CustomFolder As String
    Public ZipFile_Choice As Integer
    Public ZipFile_CustomFolder As String
    Public TiffFile_Choice As Integer
    Public TiffFile_CustomFolder As String
    Public MultipleFiles_Choice As Integer
    Public MultipleFiles_MergedDocName As String
    Public MultipleFiles_CustomFolder As String
    ''' <summary>
    ''' These four integers come from the MultipleFiles section with defaults 200, 100, 200 and 200
    ''' for Name, Size, Modified and Folder; a stored value that CInt cannot convert leaves the
    ''' field as it was.
    ''' </summary>
    Public MultipleFiles_Col_Name As Integer
    Public MultipleFiles_Col_Size As Integer
    Public MultipleFiles_Col_Modified As Integer
    Public MultipleFiles_Col_Folder As Integer
    ''' <summary>
    ''' Although it carries no mode prefix, the form size lives in the MultipleFiles section and is
    ''' loaded only by ReadUIMultipleFiles, with a default of 800 by 600.
    ''' </summary>
    Public Form_Width As Integer
    Public Form_Height As Integer
    ''' <summary>
    ''' The common routines load and save this value, so every mode shares one stored value; the
    ''' default is 0.
    ''' </summary>
    Public intShow_Output_Folder As Integer
    ''' <summary>
    ''' Both default to empty strings and are passed through as text with no check on their content.
    ''' </summary>
    Public SortingColumnName As String
    Public SortingColumnOrder As String
    ''' <summary>
    ''' ReadUICommon fills these and SaveUICommon writes them.
    ''' </summary>
    Public PDFWatermark As mSettings.sPDFWatermark
    Public PDFBates As mSettings.sPDFBates
    Public PDFSecurity As mSettings.sPDFSecurity


    ''' <summary>
    ''' Loads the values every mode shares. Under On Error Resume Next, a failing conversion such as
    ''' CInt on a non-numeric stored string skips only that assignment, the field keeps its prior
    ''' value, and the closing Err.Clear hides the error from callers. Flags come back through
    ''' CBool, so the "-1" written by SaveUICommon gives True and "0" gives False. The watermark
    ''' text is split on CrLf, so a stored "DRAFT" + CrLf + "COPY" becomes the two-element array
    ''' {"DRAFT", "COPY"}.
    ''' </summary>
    Private Sub ReadUICommon()
        '10:
        On Error Resume Next
        '20:
        With PDFWatermark
            '30:
            .WatermarkType = CInt(ReadSettingFromRegistry("Watermark", "WatermarkType", "0"))
            '40:
            .FontName = ReadSettingFromRegistry("Watermark", "FontName", "Helvetica")
            '50:
            .blnBold = CBool(ReadSettingFromRegistry("Watermark", "blnBold", "0"))
            '60:
            .blnItalics = CBool(ReadSettingFromRegistry("Watermark", "blnItalics", "0"))
            '70:
            .intFontColor = CInt(ReadSettingFromRegistry("Watermark", "intFontColor", "0"))
            '80:
            .watermarkFontOpacity = CSng(ReadSettingFromRegistry("Watermark", "watermarkFontOpacity", "40"))
            '90:
            .watermarkFontSize = CSng(ReadSettingFromRegistry("Watermark", "watermarkFontSize", "60"))
            '100:
            .WatermarkImagePath = ReadSettingFromRegistry("Watermark", "WatermarkImagePath", "")
            '110:
            '120:
            .watermarkText = Split(ReadSettingFromRegistry("Watermark", "watermarkText", ""), vbCrLf)
            '130:
        End With
        '140:
        With PDFSecurity
            '150:
            .blnOpenPassword = CBool(ReadSettingFromRegistry("Security", "blnOpenPassword", "0"))
            '160:
            .strOpenPassword = ReadSettingFromRegistry("Security", "strOpenPassword", "")
            '170:
            .blnPermissionsPassword = CBool(ReadSettingFromRegistry("Security", "blnPermissionsPassword", "0"))
            '180:
            .strPermissionsPassword = ReadSettingFromRegistry("Security", "strPermissionsPassword", "")
            '190:
            .blnAllowAccessibility = CBool(ReadSettingFromRegistry("Security", "blnAllowAccessibility", "0"))
            '200:
            .blnAllowAnnotation = CBool(ReadSettingFromRegistry("Security", "blnAllowAnnotation", "0"))
            '210:
            .blnAllowAssembly = CBool(ReadSettingFromRegistry("Security", "blnAllowAssembly", "0"))
            '220:
            .blnAllowChanges = CBool(ReadSettingFromRegistry("Security", "blnAllowChanges", "0"))
            '230:
            .blnAllowCopy = CBool(ReadSettingFromRegistry("Security", "blnAllowCopy", "0"))
            '240:
            .blnAllowFormFilling = CBool(ReadSettingFromRegistry("Security", "blnAllowFormFilling", "0"))
            '250:
            .blnAllowPrinting = CBool(ReadSettingFromRegistry("Security", "blnAllowPrinting", "0"))
            '260:
        End With
        '201:
        With PDFBates
            '301:
            .batesDigits = CInt(ReadSettingFromRegistry("Bates", "batesDigits", "4"))
            '401:
            .FontName = ReadSettingFromRegistry("Bates", "FontName", "Helvetica")
            '501:
            .batesStartAt = CInt(ReadSettingFromRegistry("Bates", "batesStartAt", "1"))
            '601:
            .batesPrefix = ReadSettingFromRegistry("Bates", "batesPrefix", "")
            '701:
            .intFontColor = CInt(ReadSettingFromRegistry("Bates", "intFontColor", "0"))
            '801:
            .batesSuffix = ReadSettingFromRegistry("Bates", "batesSuffix", "")
            '901:
            .batesFontSize = CSng(ReadSettingFromRegistry("Bates", "batesFontSize", "10"))
            '1101:
            .batesPlacement = CInt(ReadSettingFromRegistry("Bates", "batesPlacement", "0"))
        End With
        '1301:
        intShow_Output_Folder = CInt(ReadSettingFromRegistry("", "intShow_Output_Folder", "0"))
        '320:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the same keys that ReadUICommon reads, so the two must stay in step when a setting is
    ''' added or renamed. Booleans go out as CStr(CInt(flag)), giving "-1" for True and "0" for
    ''' False, and CBool turns these back into the same flag. Singles are written by CStr and read
    ''' by CSng, and both follow the current culture, so a size like 10.5 round-trips while the
    ''' culture is unchanged. The watermark lines are joined with CrLf, so a line that itself holds
    ''' CrLf reads back as two lines. A Nothing array makes the join raise an error, which skips
    ''' only that write.
    ''' </summary>
    Private Sub SaveUICommon()
        '10:
        On Error Resume Next
        '20:
        With PDFWatermark
            '30:
            WriteSettingToRegistry("Watermark", "WatermarkType", CStr(.WatermarkType))
            '40:
            WriteSettingToRegistry("Watermark", "FontName", .FontName)
            '50:
            WriteSettingToRegistry("Watermark", "blnBold", CStr(CInt(.blnBold)))
            '60:
            WriteSettingToRegistry("Watermark", "blnItalics", CStr(CInt(.blnItalics)))
            '70:
            WriteSettingToRegistry("Watermark", "intFontColor", CStr(.intFontColor))
            '80:
            WriteSettingToRegistry("Watermark", "watermarkFontOpacity", CStr(.watermarkFontOpacity))
            '90:
            WriteSettingToRegistry("Watermark", "watermarkFontSize", CStr(.watermarkFontSize))
            '100:
            WriteSettingToRegistry("Watermark", "WatermarkImagePath", .WatermarkImagePath)
            '110:
            '120:
            WriteSettingToRegistry("Watermark", "watermarkText", String.Join(vbCrLf, .watermarkText))
            '130:
        End With
        '140:
        With PDFSecurity
            '150:
            WriteSettingToRegistry("Security", "blnOpenPassword", CStr(CInt(.blnOpenPassword)))
            '160:
            WriteSettingToRegistry("Security", "strOpenPassword", .strOpenPassword)
            '170:
            WriteSettingToRegistry("Security", "blnPermissionsPassword", CStr(CInt(.blnPermissionsPassword)))
            '180:
            WriteSettingToRegistry("Security", "strPermissionsPassword", .strPermissionsPassword)
            '190:
            WriteSettingToRegistry("Security", "blnAllowAccessibility", CStr(CInt(.blnAllowAccessibility)))
            '200:
            WriteSettingToRegistry("Security", "blnAllowAnnotation", CStr(CInt(.blnAllowAnnotation)))
            '210:
            WriteSettingToRegistry("Security", "blnAllowAssembly", CStr(CInt(.blnAllowAssembly)))
            '220:
            WriteSettingToRegistry("Security", "blnAllowChanges", CStr(CInt(.blnAllowChanges)))
            '230:
            WriteSettingToRegistry("Security", "blnAllowCopy", CStr(CInt(.blnAllowCopy)))
            '240:
            WriteSettingToRegistry("Security", "blnAllowFormFilling", CStr(CInt(.blnAllowFormFilling)))
            '250:
            WriteSettingToRegistry("Security", "blnAllowPrinting", CStr(CInt(.blnAllowPrinting)))
            '260:
        End With
        '201:
        With PDFBates
            '301:
            WriteSettingToRegistry("Bates", "batesDigits", CStr(.batesDigits))
            '401:
            WriteSettingToRegistry("Bates", "FontName", .FontName)
            '501:
            WriteSettingToRegistry("Bates", "batesStartAt", CStr(.batesStartAt))
            '601:
            WriteSettingToRegistry("Bates", "batesPrefix", .batesPrefix)
            '701:
            WriteSettingToRegistry("Bates", "intFontColor", CStr(.intFontColor))
            '801:
            WriteSettingToRegistry("Bates", "batesSuffix", .batesSuffix)
            '901:
            WriteSettingToRegistry("Bates", "batesFontSize", CStr(.batesFontSize))
            '1101:
            WriteSettingToRegistry("Bates", "batesPlacement", CStr(.batesPlacement))
        End With
        '1301:
        WriteSettingToRegistry("", "intShow_Output_Folder", CStr(intShow_Output_Folder))
        '320:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Reads the common settings first, then the SingleFile section, with defaults of 0 and an
    ''' empty folder. Because errors are cleared, a caller cannot tell whether any read failed.
    ''' </summary>
    Public Sub ReadUISingleFile()
        '10:
        On Error Resume Next
        '20:
        ReadUICommon()
        '30:
        SingleFile_Choice = CInt(ReadSettingFromRegistry("SingleFile", "SingleFile_Choice", "0"))
        '40:
        SingleFile_CustomFolder = ReadSettingFromRegistry("SingleFile", "SingleFile_CustomFolder", "")
        '50:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Calls SaveUICommon before writing its own keys, so saving this mode also overwrites the
    ''' shared watermark, Bates, security and output-folder values. Calling it before
    ''' ReadUISingleFile on a fresh instance writes the fields' initial values.
    ''' </summary>
    Public Sub SaveUISingleFile()
        '10:
        On Error Resume Next
        '20:
        SaveUICommon()
        '30:
        WriteSettingToRegistry("SingleFile", "SingleFile_Choice", CStr(SingleFile_Choice))
        '40:
        WriteSettingToRegistry("SingleFile", "SingleFile_CustomFolder", SingleFile_CustomFolder)
        '50:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Follows the same pattern as ReadUISingleFile, using the ZipFile section with a default
    ''' choice of 0 and an empty folder.
    ''' </summary>
    Public Sub ReadUIZipFile()
        '10:
        On Error Resume Next
        '20:
        ReadUICommon()
        '30:
        ZipFile_Choice = CInt(ReadSettingFromRegistry("ZipFile", "ZipFile_Choice", "0"))
        '40:
        ZipFile_CustomFolder = ReadSettingFromRegistry("ZipFile", "ZipFile_CustomFolder", "")
        '50:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Mirrors ReadUIZipFile key for key after writing the shared settings.
    ''' </summary>
    Public Sub SaveUIZipFile()
        '10:
        On Error Resume Next
        '20:
        SaveUICommon()
        '30:
        WriteSettingToRegistry("ZipFile", "ZipFile_Choice", CStr(ZipFile_Choice))
        '40:
        WriteSettingToRegistry("ZipFile", "ZipFile_CustomFolder", ZipFile_CustomFolder)
        '50:
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Reads the TiffFile section after the shared values. A non-numeric stored choice leaves
    ''' TiffFile_Choice at its previous value rather than resetting it to 0.
    ''' </summary>
    Public Sub ReadUITiffFile()
        '10:
        On Error Resume Next
        '20:
        ReadUICommon()
        '30:
        TiffFile_Choice = CInt(ReadSettingFromRegistry("TiffFile", "TiffFile_Choice", "0"))
        '40:
        TiffFile_CustomFolder = ReadSettingFromRegistry("TiffFile", "TiffFile_CustomFolder", "")
        '50:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Writes the shared settings, then the two TiffFile keys that ReadUITiffFile reads.
    ''' </summary>
    Public Sub SaveUITiffFile()
        '10:
        On Error Resume Next
        '20:
        SaveUICommon()
        '30:
        WriteSettingToRegistry("TiffFile", "TiffFile_Choice", CStr(TiffFile_Choice))
        '40:
        WriteSettingToRegistry("TiffFile", "TiffFile_CustomFolder", TiffFile_CustomFolder)
        '50:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Loads the largest set. After the shared values, it reads the merged document name (default
    ''' MergedDocuments.pdf), the custom folder, the four column values, the form size, and the sort
    ''' column and order. Under Resume Next each line is independent, so one bad value, such as a
    ''' Form_Width of "wide", leaves that field unchanged while the rest still load.
    ''' </summary>
    Public Sub ReadUIMultipleFiles()
        '10:
        On Error Resume Next
        '20:
        ReadUICommon()
        '30:
        MultipleFiles_Choice = CInt(ReadSettingFromRegistry("MultipleFiles", "MultipleFiles_Choice", "0"))
        '40:
        MultipleFiles_MergedDocName = ReadSettingFromRegistry("MultipleFiles", "MultipleFiles_MergedDocName", "MergedDocuments.pdf")
        '50:
        MultipleFiles_CustomFolder = ReadSettingFromRegistry("MultipleFiles", "MultipleFiles_CustomFolder", "")
        '60:
        MultipleFiles_Col_Name = CInt(ReadSettingFromRegistry("MultipleFiles", "MultipleFiles_Col_Name", "200"))
        '70:
        MultipleFiles_Col_Folder = CInt(ReadSettingFromRegistry("MultipleFiles", "MultipleFiles_Col_Folder", "200"))
        '80:
        MultipleFiles_Col_Size = CInt(ReadSettingFromRegistry("MultipleFiles", "MultipleFiles_Col_Size", "100"))
        '90:
        MultipleFiles_Col_Modified = CInt(ReadSettingFromRegistry("MultipleFiles", "MultipleFiles_Col_Modified", "200"))
        '100:
        Form_Width = CInt(ReadSettingFromRegistry("MultipleFiles", "Form_Width", "800"))
        '110:
        Form_Height = CInt(ReadSettingFromRegistry("MultipleFiles", "Form_Height", "600"))
        '120:
        SortingColumnName = ReadSettingFromRegistry("MultipleFiles", "SortingColumnName", "")
        '130:
        SortingColumnOrder = ReadSettingFromRegistry("MultipleFiles", "SortingColumnOrder", "")
        '140:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' After the shared settings, writes every key that ReadUIMultipleFiles reads, in the same
    ''' order. The integer fields go out through CStr, so a value of 812 is stored as "812".
    ''' </summary>
    Public Sub SaveUIMultipleFiles()
        '10:
        On Error Resume Next
        '20:
        SaveUICommon()
        '30:
        WriteSettingToRegistry("MultipleFiles", "MultipleFiles_Choice", CStr(MultipleFiles_Choice))
        '40:
        WriteSettingToRegistry("MultipleFiles", "MultipleFiles_MergedDocName", MultipleFiles_MergedDocName)
        '50:
        WriteSettingToRegistry("MultipleFiles", "MultipleFiles_CustomFolder", MultipleFiles_CustomFolder)
        '60:
        WriteSettingToRegistry("MultipleFiles", "MultipleFiles_Col_Name", CStr(MultipleFiles_Col_Name))
        '70:
        WriteSettingToRegistry("MultipleFiles", "MultipleFiles_Col_Folder", CStr(MultipleFiles_Col_Folder))
        '80:
        WriteSettingToRegistry("MultipleFiles", "MultipleFiles_Col_Size", CStr(MultipleFiles_Col_Size))
        '90:
        WriteSettingToRegistry("MultipleFiles", "MultipleFiles_Col_Modified", CStr(MultipleFiles_Col_Modified))
        '100:
        WriteSettingToRegistry("MultipleFiles", "Form_Width", CStr(Form_Width))
        '110:
        WriteSettingToRegistry("MultipleFiles", "Form_Height", CStr(Form_Height))
        '120:
        WriteSettingToRegistry("MultipleFiles", "SortingColumnName", SortingColumnName)
        '130:
        WriteSettingToRegistry("MultipleFiles", "SortingColumnOrder", SortingColumnOrder)
        '140:
        Err.Clear()
    End Sub

End Class
