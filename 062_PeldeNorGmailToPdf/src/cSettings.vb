''' <summary>
''' Settings of the Gmail to PDF Converter (as of the IMAP to EML Converter, with its PDF options), kept in the registry under the program's key: the saved
''' accounts, the file-name parts of exported e-mails (up to five fields of the message joined by
''' up to four separators, see mDeriveNameFromOutlookItem), the date format used in names, and the
''' licence text. ReadSettings reloads every field that the save methods write.
''' </summary>
Public Class cSettings
    Public strDefaultNameMail1 As String = "Subject"
    Public strDefaultNameMail2 As String = ""
    Public strDefaultNameMail3 As String = ""
    Public strDefaultNameMail4 As String = ""
    Public strDefaultNameMail5 As String = ""
    Public strDefaultNameSeparatorMail As String = ""
    Public strDefaultNameSeparatorMail2 As String = ""
    Public strDefaultNameSeparatorMail3 As String = ""
    Public strDefaultNameSeparatorMail4 As String = ""
    Public DateFormatToUse As String = ""
    Public strLicenseXML As String = ""


    ''' <summary>
    ''' PDF options of the settings dialog (fSettings), read by the conversion and merge modules.
    ''' The int* values are check box states (0 off) or list indexes.
    ''' </summary>
    Public intAddBookmark As Integer = 1
    Public intAddPageNumber As Integer = 0
    Public intPageNumberLocation As Integer = 5
    Public intAddPagesCountInBookmark As Integer = 0
    Public intAddTitleCaption As Integer = 0
    Public intTitleCaptionLocation As Integer = 0
    Public intPrintFileNameInHeader As Integer = 0
    Public intPrintFileNameLocation As Integer = 0
    Public intEmailAtEnd As Integer = 0
    Public intEmbedUnsupportedAttachmentsInOriginalFormat As Integer = 1
    Public intEnableImageDpi As Integer = 0
    Public intImageDPI As Integer = 2
    Public intPdfConformanceLevel As Integer = 0
    Public intApplyAdvancedEncryptionSettings As Integer = 0
    Public intEncryptAll As Integer = 1
    Public intEncryptContent As Integer = 0
    Public intEncryptEmbeddedFiles As Integer = 0
    Public intEncryptMetadata As Integer = 0
    Public intEncryptedPdfPolicy As Integer = 0
    Public intEncryptionAlgorithm As Integer = 0
    Public intExcelCenterHorizontally As Integer = 0
    Public intExcelCenterVertically As Integer = 0
    Public intExcelPrintGridlines As Integer = 0
    Public intExcelPrintHeadings As Integer = 0
    Public intOutputToSubFolder As Integer = 0
    Public intOverwritePageSetup As Integer = 0
    Public intOverwritePdfOutput As Integer = 0
    Public intPaperOrientation As Integer = 0
    Public intPaperSize As Integer = 4
    Public FlattenFormFields As Integer = 0
    Public strTitleCaption As String = ""
    Public DefaultTemplateWatermark As String = ""
    Public DefaultTemplateSecurity As String = ""
    Public DefaultTemplateBates As String = ""
    Public Watermarks As New cWatermarks
    Public Securitys As New cSecuritys
    Public Bates As New cBates
    Public Accounts As New cAccounts
    Public RecentAccount As String = ""

    ''' <summary>
    ''' Overwrites RecentAccount on every call, so calling with no argument stores "" as the recent
    ''' account.
    ''' </summary>
    Public Sub SaveAccounts(Optional strRecentAccount As String = "")
10:     On Error GoTo Err
20:     RecentAccount = strRecentAccount
30:     Call WriteSettingToRegistry("Account", "RecentAccount", RecentAccount)
40:     Call WriteSettingToRegistry("Account", "Accounts", Accounts.ToText)
50:     Exit Sub
Err:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.SaveAccounts")
    End Sub

    ''' <summary>
    ''' Only the fncEncrypt output goes to "linfo", while the field keeps the plain XML.
    ''' ReadSettings runs fncDecrypt on that value, so the two must stay paired.
    ''' </summary>
    Public Sub WriteRegLicense(strXML As String)
10:     On Error Resume Next
20:     strLicenseXML = strXML
30:     Call WriteSettingToRegistry("", "linfo", CStr(fncEncrypt(strXML)))
40:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Accounts and licence data are not written here; SaveAccounts and WriteRegLicense store them.
    ''' </summary>
    Public Sub WriteSettings()
10:     On Error GoTo Err
20:     Call WriteSettingToRegistry("Naming", "strDefaultNameMail1", strDefaultNameMail1)
30:     Call WriteSettingToRegistry("Naming", "strDefaultNameMail2", strDefaultNameMail2)
40:     Call WriteSettingToRegistry("Naming", "strDefaultNameMail3", strDefaultNameMail3)
50:     Call WriteSettingToRegistry("Naming", "strDefaultNameMail4", strDefaultNameMail4)
60:     Call WriteSettingToRegistry("Naming", "strDefaultNameMail5", strDefaultNameMail5)
70:     Call WriteSettingToRegistry("Naming", "strDefaultNameSeparatorMail", strDefaultNameSeparatorMail)
80:     Call WriteSettingToRegistry("Naming", "strDefaultNameSeparatorMail2", strDefaultNameSeparatorMail2)
90:     Call WriteSettingToRegistry("Naming", "strDefaultNameSeparatorMail3", strDefaultNameSeparatorMail3)
100:    Call WriteSettingToRegistry("Naming", "strDefaultNameSeparatorMail4", strDefaultNameSeparatorMail4)
110:    Call WriteSettingToRegistry("Naming", "DateFormatToUse", DateFormatToUse)
        Call WritePdfSettings()
120:    Exit Sub
Err:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.WriteSettings")
    End Sub

    ''' <summary>
    ''' Accounts is replaced first so stored entries are not merged into ones already held. A
    ''' missing first name part reads as "Subject". An empty "linfo" skips decryption and leaves "".
    ''' </summary>
    Public Sub ReadSettings()
10:     On Error GoTo Err
20:     Accounts = New cAccounts
30:     Accounts.FromText(ReadSettingFromRegistry("Account", "Accounts", ""))
40:     RecentAccount = ReadSettingFromRegistry("Account", "RecentAccount", "")
50:     strDefaultNameMail1 = ReadSettingFromRegistry("Naming", "strDefaultNameMail1", "Subject")
60:     strDefaultNameMail2 = ReadSettingFromRegistry("Naming", "strDefaultNameMail2", "")
70:     strDefaultNameMail3 = ReadSettingFromRegistry("Naming", "strDefaultNameMail3", "")
80:     strDefaultNameMail4 = ReadSettingFromRegistry("Naming", "strDefaultNameMail4", "")
90:     strDefaultNameMail5 = ReadSettingFromRegistry("Naming", "strDefaultNameMail5", "")
100:    strDefaultNameSeparatorMail = ReadSettingFromRegistry("Naming", "strDefaultNameSeparatorMail", "")
110:    strDefaultNameSeparatorMail2 = ReadSettingFromRegistry("Naming", "strDefaultNameSeparatorMail2", "")
120:    strDefaultNameSeparatorMail3 = ReadSettingFromRegistry("Naming", "strDefaultNameSeparatorMail3", "")
130:    strDefaultNameSeparatorMail4 = ReadSettingFromRegistry("Naming", "strDefaultNameSeparatorMail4", "")
140:    DateFormatToUse = ReadSettingFromRegistry("Naming", "DateFormatToUse", "")
        Call ReadPdfSettings()
150:    strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
160:    If strLicenseXML <> "" Then
170:        strLicenseXML = fncDecrypt(strLicenseXML)
180:    End If
190:    Exit Sub
Err:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.ReadSettings")
    End Sub

    ''' <summary>The watermark templates, stored at once (fSettings edits them outside Save).</summary>
    Public Sub SaveWatermarkTemplates()
10:     On Error GoTo Err
20:     WriteSettingToRegistry("Watermark", "Watermarks", Watermarks.ToText)
30:     Exit Sub
Err:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.SaveWatermarkTemplates")
    End Sub

    Public Sub SaveSecurityTemplates()
10:     On Error GoTo Err
20:     WriteSettingToRegistry("Security", "Securitys", Securitys.ToText)
30:     Exit Sub
Err:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.SaveSecurityTemplates")
    End Sub

    Public Sub SaveBatesTemplates()
10:     On Error GoTo Err
20:     WriteSettingToRegistry("Bates", "Bates", Bates.ToText)
30:     Exit Sub
Err:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.SaveBatesTemplates")
    End Sub

    ''' <summary>The PDF options and the default template names (section "PDF").</summary>
    Public Sub WritePdfSettings()
10:     On Error GoTo Err
        WriteSettingToRegistry("PDF", "intAddBookmark", CStr(intAddBookmark))
        WriteSettingToRegistry("PDF", "intAddPageNumber", CStr(intAddPageNumber))
        WriteSettingToRegistry("PDF", "intPageNumberLocation", CStr(intPageNumberLocation))
        WriteSettingToRegistry("PDF", "intAddPagesCountInBookmark", CStr(intAddPagesCountInBookmark))
        WriteSettingToRegistry("PDF", "intAddTitleCaption", CStr(intAddTitleCaption))
        WriteSettingToRegistry("PDF", "intTitleCaptionLocation", CStr(intTitleCaptionLocation))
        WriteSettingToRegistry("PDF", "intPrintFileNameInHeader", CStr(intPrintFileNameInHeader))
        WriteSettingToRegistry("PDF", "intPrintFileNameLocation", CStr(intPrintFileNameLocation))
        WriteSettingToRegistry("PDF", "intEmailAtEnd", CStr(intEmailAtEnd))
        WriteSettingToRegistry("PDF", "intEmbedUnsupportedAttachmentsInOriginalFormat", CStr(intEmbedUnsupportedAttachmentsInOriginalFormat))
        WriteSettingToRegistry("PDF", "intEnableImageDpi", CStr(intEnableImageDpi))
        WriteSettingToRegistry("PDF", "intImageDPI", CStr(intImageDPI))
        WriteSettingToRegistry("PDF", "intPdfConformanceLevel", CStr(intPdfConformanceLevel))
        WriteSettingToRegistry("PDF", "intApplyAdvancedEncryptionSettings", CStr(intApplyAdvancedEncryptionSettings))
        WriteSettingToRegistry("PDF", "intEncryptAll", CStr(intEncryptAll))
        WriteSettingToRegistry("PDF", "intEncryptContent", CStr(intEncryptContent))
        WriteSettingToRegistry("PDF", "intEncryptEmbeddedFiles", CStr(intEncryptEmbeddedFiles))
        WriteSettingToRegistry("PDF", "intEncryptMetadata", CStr(intEncryptMetadata))
        WriteSettingToRegistry("PDF", "intEncryptedPdfPolicy", CStr(intEncryptedPdfPolicy))
        WriteSettingToRegistry("PDF", "intEncryptionAlgorithm", CStr(intEncryptionAlgorithm))
        WriteSettingToRegistry("PDF", "intExcelCenterHorizontally", CStr(intExcelCenterHorizontally))
        WriteSettingToRegistry("PDF", "intExcelCenterVertically", CStr(intExcelCenterVertically))
        WriteSettingToRegistry("PDF", "intExcelPrintGridlines", CStr(intExcelPrintGridlines))
        WriteSettingToRegistry("PDF", "intExcelPrintHeadings", CStr(intExcelPrintHeadings))
        WriteSettingToRegistry("PDF", "intOutputToSubFolder", CStr(intOutputToSubFolder))
        WriteSettingToRegistry("PDF", "intOverwritePageSetup", CStr(intOverwritePageSetup))
        WriteSettingToRegistry("PDF", "intOverwritePdfOutput", CStr(intOverwritePdfOutput))
        WriteSettingToRegistry("PDF", "intPaperOrientation", CStr(intPaperOrientation))
        WriteSettingToRegistry("PDF", "intPaperSize", CStr(intPaperSize))
        WriteSettingToRegistry("PDF", "FlattenFormFields", CStr(FlattenFormFields))
        WriteSettingToRegistry("PDF", "strTitleCaption", strTitleCaption)
        WriteSettingToRegistry("PDF", "DefaultTemplateWatermark", DefaultTemplateWatermark)
        WriteSettingToRegistry("PDF", "DefaultTemplateSecurity", DefaultTemplateSecurity)
        WriteSettingToRegistry("PDF", "DefaultTemplateBates", DefaultTemplateBates)
20:     Exit Sub
Err:
30:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.WritePdfSettings")
    End Sub

    ''' <summary>
    ''' Reads the PDF options (a value that is not a number reads as 0) and the three template
    ''' lists; each list starts with one sample template.
    ''' </summary>
    Public Sub ReadPdfSettings()
10:     On Error GoTo Err
        intAddBookmark = CInt(Val(ReadSettingFromRegistry("PDF", "intAddBookmark", "1")))
        intAddPageNumber = CInt(Val(ReadSettingFromRegistry("PDF", "intAddPageNumber", "0")))
        intPageNumberLocation = CInt(Val(ReadSettingFromRegistry("PDF", "intPageNumberLocation", "5")))
        intAddPagesCountInBookmark = CInt(Val(ReadSettingFromRegistry("PDF", "intAddPagesCountInBookmark", "0")))
        intAddTitleCaption = CInt(Val(ReadSettingFromRegistry("PDF", "intAddTitleCaption", "0")))
        intTitleCaptionLocation = CInt(Val(ReadSettingFromRegistry("PDF", "intTitleCaptionLocation", "0")))
        intPrintFileNameInHeader = CInt(Val(ReadSettingFromRegistry("PDF", "intPrintFileNameInHeader", "0")))
        intPrintFileNameLocation = CInt(Val(ReadSettingFromRegistry("PDF", "intPrintFileNameLocation", "0")))
        intEmailAtEnd = CInt(Val(ReadSettingFromRegistry("PDF", "intEmailAtEnd", "0")))
        intEmbedUnsupportedAttachmentsInOriginalFormat = CInt(Val(ReadSettingFromRegistry("PDF", "intEmbedUnsupportedAttachmentsInOriginalFormat", "1")))
        intEnableImageDpi = CInt(Val(ReadSettingFromRegistry("PDF", "intEnableImageDpi", "0")))
        intImageDPI = CInt(Val(ReadSettingFromRegistry("PDF", "intImageDPI", "2")))
        intPdfConformanceLevel = CInt(Val(ReadSettingFromRegistry("PDF", "intPdfConformanceLevel", "0")))
        intApplyAdvancedEncryptionSettings = CInt(Val(ReadSettingFromRegistry("PDF", "intApplyAdvancedEncryptionSettings", "0")))
        intEncryptAll = CInt(Val(ReadSettingFromRegistry("PDF", "intEncryptAll", "1")))
        intEncryptContent = CInt(Val(ReadSettingFromRegistry("PDF", "intEncryptContent", "0")))
        intEncryptEmbeddedFiles = CInt(Val(ReadSettingFromRegistry("PDF", "intEncryptEmbeddedFiles", "0")))
        intEncryptMetadata = CInt(Val(ReadSettingFromRegistry("PDF", "intEncryptMetadata", "0")))
        intEncryptedPdfPolicy = CInt(Val(ReadSettingFromRegistry("PDF", "intEncryptedPdfPolicy", "0")))
        intEncryptionAlgorithm = CInt(Val(ReadSettingFromRegistry("PDF", "intEncryptionAlgorithm", "0")))
        intExcelCenterHorizontally = CInt(Val(ReadSettingFromRegistry("PDF", "intExcelCenterHorizontally", "0")))
        intExcelCenterVertically = CInt(Val(ReadSettingFromRegistry("PDF", "intExcelCenterVertically", "0")))
        intExcelPrintGridlines = CInt(Val(ReadSettingFromRegistry("PDF", "intExcelPrintGridlines", "0")))
        intExcelPrintHeadings = CInt(Val(ReadSettingFromRegistry("PDF", "intExcelPrintHeadings", "0")))
        intOutputToSubFolder = CInt(Val(ReadSettingFromRegistry("PDF", "intOutputToSubFolder", "0")))
        intOverwritePageSetup = CInt(Val(ReadSettingFromRegistry("PDF", "intOverwritePageSetup", "0")))
        intOverwritePdfOutput = CInt(Val(ReadSettingFromRegistry("PDF", "intOverwritePdfOutput", "0")))
        intPaperOrientation = CInt(Val(ReadSettingFromRegistry("PDF", "intPaperOrientation", "0")))
        intPaperSize = CInt(Val(ReadSettingFromRegistry("PDF", "intPaperSize", "4")))
        FlattenFormFields = CInt(Val(ReadSettingFromRegistry("PDF", "FlattenFormFields", "0")))
        strTitleCaption = ReadSettingFromRegistry("PDF", "strTitleCaption", "")
        DefaultTemplateWatermark = ReadSettingFromRegistry("PDF", "DefaultTemplateWatermark", "")
        DefaultTemplateSecurity = ReadSettingFromRegistry("PDF", "DefaultTemplateSecurity", "")
        DefaultTemplateBates = ReadSettingFromRegistry("PDF", "DefaultTemplateBates", "")
        Watermarks = New cWatermarks
        Watermarks.FromText(ReadSettingFromRegistry("Watermark", "Watermarks", "Confidential|2|CONFIDENTIAL||48|30"))
        Securitys = New cSecuritys
        Securitys.FromText(ReadSettingFromRegistry("Security", "Securitys", "Sample|-1|123|0||-1|-1|-1|-1|-1|-1|-1|-1"))
        Bates = New cBates
        Bates.FromText(ReadSettingFromRegistry("Bates", "Bates", "Sample|GM-||1|6|5"))
20:     Exit Sub
Err:
30:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.ReadPdfSettings")
    End Sub

End Class
