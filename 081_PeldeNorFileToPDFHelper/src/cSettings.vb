''' <summary>
''' Holds the program's user options as public fields and saves them to the registry through
''' WriteSettingToRegistry and reads them back through ReadSettingFromRegistry, one value name per
''' field. WriteSettings and ReadSettings are paired by those value names, not by call order. A
''' field added to one of them must be added to the other under the same name, or it will not
''' survive a restart. The license XML is kept separate: only WriteRegLicense stores it, encrypted
''' under "linfo", and ReadSettings decrypts it back. The automation list is saved and restored as
''' text through its own ToText and FromText. Every method passes errors to subGlobalErrorHandler
''' instead of raising them to the caller.
''' </summary>
Public Class cSettings
    ''' <summary>
    ''' Plain, decrypted license XML. It is set by WriteRegLicense, or by ReadSettings after
    ''' fncDecrypt, and WriteSettings leaves it out, so saving options never rewrites the stored
    ''' license.
    ''' </summary>
    Public strLicenseXML As String
    ''' <summary>
    ''' The initializer 1 matches the ReadSettings default, so a fresh object and a registry with no
    ''' stored value give the same result.
    ''' </summary>
    Public intIncludeSubFolders As Integer = 1
    ''' <summary>
    ''' Starts at 0 here, but ReadSettings falls back to 1, so after loading from a registry with no
    ''' stored value this field becomes 1.
    ''' </summary>
    Public intPrintFileNameInHeader As Integer = 0
    Public intPrintFileNameLocation As Integer = 0
    Public intOverwriteAttachments As Integer
    ''' <summary>
    ''' This flag and the two context menu flags below default to 1 when ReadSettings finds no
    ''' stored value.
    ''' </summary>
    Public intShowContextMenuQuickPDF As Integer
    Public intShowContextMenuAppendPDF As Integer
    Public intShowContextMenuEmailPDF As Integer
    ''' <summary>
    ''' intMSGChoice, intZIPChoice and intTiFFChoice all fall back to 1 when read.
    ''' </summary>
    Public intMSGChoice As Integer
    Public intZIPChoice As Integer
    Public intTiFFChoice As Integer
    Public intEmailChoice As Integer
    ''' <summary>
    ''' The read default is "MergedDocuments"; EmailPortfolioName on the next line defaults to
    ''' "CombinedDocuments".
    ''' </summary>
    Public EmailOnePDFName As String
    Public EmailPortfolioName As String
    Public intIgnorePassword As Integer
    Public intEmbedPasswordProtectedPdfs As Integer
    Public intIncludeMarkup As Integer
    Public intZipFileToPDFOpenFolder As Integer
    Public intZipFileToPDFSubfolder As Integer
    ''' <summary>
    ''' The watermark, security and Bates template names each read back as an empty string when
    ''' nothing was saved.
    ''' </summary>
    Public DefaultTemplateWatermark As String
    Public DefaultTemplateSecurity As String
    Public DefaultTemplateBates As String
    Public intAddPageNumber As Integer = 0
    Public intPageNumberLocation As Integer = 0
    Public intAddFooterCaption As Integer = 0
    Public intFilterFileExtension As Integer = 0
    ''' <summary>
    ''' The initializer 1 matches the read default.
    ''' </summary>
    Public intAddBookmark As Integer = 1
    Public intPDFOptimizedFor As Integer
    ''' <summary>
    ''' ReadSettings never leaves this at 0: a stored or defaulted 0 is replaced with 2 at the end
    ''' of loading.
    ''' </summary>
    Public intPaperSize As Integer
    Public intPaperOrientation As Integer
    ''' <summary>
    ''' Declared Boolean, unlike the other flags. ReadSettings assigns it the read result with
    ''' default 0, which VB converts to False. WriteSettings passes the Boolean as it is.
    ''' </summary>
    Public intOriginalSize As Boolean
    ''' <summary>
    ''' Watermark, security and Bates each have four flags, one for each suffix. On read the
    ''' FileSystem flag defaults to 1 and the Emailed, Appended and AutoPdf flags default to 0,
    ''' while all four start at 0 here.
    ''' </summary>
    Public intWatermarkPdfFileSystem As Integer
    Public intWatermarkPdfEmailed As Integer
    Public intWatermarkPdfAppended As Integer
    Public intWatermarkAutoPdf As Integer
    Public intSecurityPdfFileSystem As Integer
    Public intSecurityPdfEmailed As Integer
    Public intSecurityPdfAppended As Integer
    Public intSecurityAutoPdf As Integer
    Public intBatesPdfFileSystem As Integer
    Public intBatesPdfEmailed As Integer
    Public intBatesPdfAppended As Integer
    Public intBatesAutoPdf As Integer
    Public intPDFACompliant As Integer
    Public intInsertFolderTitlePage As Integer
    Public intDiscardMessageHeaders As Integer
    Public intDiscardEmailAddresses As Integer
    Public intEmbedUnsupportedFilesInOriginalFormat As Integer
    Public strFooterCaption As String = ""
    ''' <summary>
    ''' Created together with the settings object so ReadSettings can call FromText on it directly.
    ''' It is saved as a single text value named AutomationsList.
    ''' </summary>
    Public objAutomationList As New cAutomations
    Public intEnableAutomation As Integer
    Public intNamingScheme As Integer
    ''' <summary>
    ''' Empty here, but ReadSettings substitutes yyyy-MM-dd-HH-mm-ss when nothing is stored. That is
    ''' a .NET custom date-time pattern with hyphens between every part.
    ''' </summary>
    Public DateFormatToUse As String = ""
    ''' <summary>
    ''' Stores the license in memory and in the registry. The field is assigned first, so it already
    ''' holds the new XML even if the encryption or the write then fails.
    ''' </summary>
    Public Sub WriteRegLicense(ByVal strXML As String)
        ' 10:
        On Error GoTo L0
        ' 20:
        strLicenseXML = strXML
        ' Only the fncEncrypt output reaches the registry. ReadSettings reads the same linfo value
        ' and passes it through fncDecrypt.
        WriteSettingToRegistry("", "linfo", fncEncrypt(strXML))
        ' 40:
        Err.Clear()
        ' 50:
        Exit Sub
        ' 60:
L0:
        ' The handler receives the error text, number, Erl() and method name. Control then returns
        ' normally, so no error reaches the caller.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "WriteRegLicense")
    End Sub
    ''' <summary>
    ''' Writes each field except strLicenseXML, using the field name as the value name; the
    ''' automation list is the exception and is saved as AutomationsList. These writes run in a
    ''' different order from ReadSettings, which does no harm because values are matched by name.
    ''' </summary>
    Public Sub WriteSettings()
        ' 10:
        On Error GoTo L0

        ' Each write is separate. An error here or further down jumps to L0, so values already
        ' written stay saved and the rest are skipped.
        WriteSettingToRegistry("", "intIncludeSubFolders", intIncludeSubFolders)
        ' 20:
        WriteSettingToRegistry("", "intPrintFileNameInHeader", intPrintFileNameInHeader)
        ' 30:
        WriteSettingToRegistry("", "intPrintFileNameLocation", intPrintFileNameLocation)
        ' 40:
        WriteSettingToRegistry("", "intWatermarkPdfFileSystem", intWatermarkPdfFileSystem)
        ' 50:
        WriteSettingToRegistry("", "intWatermarkPdfEmailed", intWatermarkPdfEmailed)
        ' 60:
        WriteSettingToRegistry("", "intWatermarkPdfAppended", intWatermarkPdfAppended)
        ' 70:
        WriteSettingToRegistry("", "intWatermarkAutoPdf", intWatermarkAutoPdf)
        ' 90:
        WriteSettingToRegistry("", "intSecurityPdfFileSystem", intSecurityPdfFileSystem)
        ' 100:
        WriteSettingToRegistry("", "intSecurityPdfEmailed", intSecurityPdfEmailed)
        ' 110:
        WriteSettingToRegistry("", "intSecurityPdfAppended", intSecurityPdfAppended)
        '80:
        WriteSettingToRegistry("", "intSecurityAutoPdf", intSecurityAutoPdf)
        '901:
        WriteSettingToRegistry("", "intBatesPdfFileSystem", intBatesPdfFileSystem)
        '1001:
        WriteSettingToRegistry("", "intBatesPdfEmailed", intBatesPdfEmailed)
        '1101:
        WriteSettingToRegistry("", "intBatesPdfAppended", intBatesPdfAppended)
        '801:
        WriteSettingToRegistry("", "intBatesAutoPdf", intBatesAutoPdf)
        ' 120:
        WriteSettingToRegistry("", "intOverwriteAttachments", intOverwriteAttachments)
        ' 130:
        WriteSettingToRegistry("", "intShowContextMenuQuickPDF", intShowContextMenuQuickPDF)
        ' 140:
        WriteSettingToRegistry("", "intShowContextMenuAppendPDF", intShowContextMenuAppendPDF)
        ' 150:
        WriteSettingToRegistry("", "intShowContextMenuEmailPDF", intShowContextMenuEmailPDF)
        ' 160:
        WriteSettingToRegistry("", "intTiFFChoice", intTiFFChoice)
        ' 170:
        WriteSettingToRegistry("", "intZIPChoice", intZIPChoice)
        ' 180:
        WriteSettingToRegistry("", "intMSGChoice", intMSGChoice)
        ' 190:
        WriteSettingToRegistry("", "intEmailChoice", intEmailChoice)
        ' 200:
        WriteSettingToRegistry("", "EmailOnePDFName", EmailOnePDFName)
        ' 210:
        WriteSettingToRegistry("", "EmailPortfolioName", EmailPortfolioName)
        ' 220:
        WriteSettingToRegistry("", "intIgnorePassword", intIgnorePassword)
        ' 230:
        WriteSettingToRegistry("", "intEmbedPasswordProtectedPdfs", intEmbedPasswordProtectedPdfs)
        ' 240:
        WriteSettingToRegistry("", "intIncludeMarkup", intIncludeMarkup)
        ' 250:
        WriteSettingToRegistry("", "intZipFileToPDFOpenFolder", intZipFileToPDFOpenFolder)
        ' 260:
        WriteSettingToRegistry("", "intZipFileToPDFSubfolder", intZipFileToPDFSubfolder)
        ' 270:
        WriteSettingToRegistry("", "DefaultTemplateWatermark", DefaultTemplateWatermark)
        ' 280:
        WriteSettingToRegistry("", "DefaultTemplateSecurity", DefaultTemplateSecurity)
        WriteSettingToRegistry("", "DefaultTemplateBates", DefaultTemplateBates)
        ' 290:
        WriteSettingToRegistry("", "intAddPageNumber", intAddPageNumber)
        ' 300:
        WriteSettingToRegistry("", "intPageNumberLocation", intPageNumberLocation)
        ' 310:
        WriteSettingToRegistry("", "intAddFooterCaption", intAddFooterCaption)
        ' 320:
        WriteSettingToRegistry("", "strFooterCaption", strFooterCaption)
        ' 330:
        WriteSettingToRegistry("", "intFilterFileExtension", intFilterFileExtension)
        ' 340:
        WriteSettingToRegistry("", "intAddBookmark", intAddBookmark)
        ' 350:
        WriteSettingToRegistry("", "intPDFOptimizedFor", intPDFOptimizedFor)
        ' 360:
        WriteSettingToRegistry("", "intPaperSize", intPaperSize)
        ' 370:
        WriteSettingToRegistry("", "intPaperOrientation", intPaperOrientation)
        ' 380:
        WriteSettingToRegistry("", "intOriginalSize", intOriginalSize)
        ' 390:
        WriteSettingToRegistry("", "intPDFACompliant", intPDFACompliant)
        ' 400:
        ' 410:
        WriteSettingToRegistry("", "intInsertFolderTitlePage", intInsertFolderTitlePage)
        ' 420:
        WriteSettingToRegistry("", "intDiscardMessageHeaders", intDiscardMessageHeaders)
        ' 430:
        WriteSettingToRegistry("", "intDiscardEmailAddresses", intDiscardEmailAddresses)
        ' 440:
        WriteSettingToRegistry("", "intEmbedUnsupportedFilesInOriginalFormat", intEmbedUnsupportedFilesInOriginalFormat)
        ' 450:
        WriteSettingToRegistry("", "AutomationsList", objAutomationList.ToText())
        ' 460:
        WriteSettingToRegistry("", "intEnableAutomation", intEnableAutomation)
        ' 470:
        WriteSettingToRegistry("", "intNamingScheme", intNamingScheme)
        ' 480:
        WriteSettingToRegistry("", "DateFormatToUse", DateFormatToUse)
        ' 490:
        Err.Clear()
        ' 500:
        Exit Sub
        ' 510:
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "WriteSettings")
    End Sub

    ''' <summary>
    ''' Kept outside WriteSettings and ReadSettings: the directory has no field and is written
    ''' straight away under its own value name. It is read back only through
    ''' GetLastCombineAllDialogDirectory.
    ''' </summary>
    Public Sub SaveLastCombineAllDialogDirectory(strLastCombineAllDialogDirectory As String)
        ' 10:
        On Error GoTo L0
        ' 20:
        WriteSettingToRegistry("", "strLastCombineAllDialogDirectory", strLastCombineAllDialogDirectory)
        ' 30:
        Exit Sub
L0:
        ' 40:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SaveLastCombineAllDialogDirectory")
    End Sub
    ''' <summary>
    ''' Returns the stored directory, or the empty string given as the read default when none was
    ''' saved.
    ''' </summary>
    Public Function GetLastCombineAllDialogDirectory() As String
        ' 10:
        On Error GoTo L0
        ' 20:
        Dim strCombineAllDialogDirectory As String = ""
        ' 30:
        strCombineAllDialogDirectory = ReadSettingFromRegistry("", "strLastCombineAllDialogDirectory", "")
        ' 40:
        Return strCombineAllDialogDirectory
L0:
        ' 60:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "GetLastCombineAllDialogDirectory")
        ' After an error the result is Nothing instead of the empty string returned for a missing
        ' value.
        Return Nothing
    End Function
    ''' <summary>
    ''' Loads each field in turn, with a fallback default for values that are absent. It then
    ''' decrypts the license, calling subMarkItem(False) instead when linfo is empty, and finally
    ''' corrects the paper size. An error at any step jumps to L0, leaving that field and every
    ''' later one at its previous value.
    ''' </summary>
    Public Sub ReadSettings()
        ' settings should be loaded in the following sequence.  Cannot randomly load.
        ' 10:
        On Error GoTo L0
        ' 20:
        intIncludeSubFolders = ReadSettingFromRegistry("", "intIncludeSubFolders", 1)
        ' 30:
        intPrintFileNameInHeader = ReadSettingFromRegistry("", "intPrintFileNameInHeader", 1)
        ' 40:
        intPrintFileNameLocation = ReadSettingFromRegistry("", "intPrintFileNameLocation", 0)
        ' 50:
        intPDFOptimizedFor = ReadSettingFromRegistry("", "intPDFOptimizedFor", 0)
        ' 60:
        intPaperSize = ReadSettingFromRegistry("", "intPaperSize", 0)
        ' 70:
        intPaperOrientation = ReadSettingFromRegistry("", "intPaperOrientation", 0)
        intOriginalSize = ReadSettingFromRegistry("", "intOriginalSize", 0)
        intOverwriteAttachments = ReadSettingFromRegistry("", "intOverwriteAttachments", "")
        ' 80:
        intShowContextMenuQuickPDF = ReadSettingFromRegistry("", "intShowContextMenuQuickPDF", 1)
        ' 90:
        intShowContextMenuAppendPDF = ReadSettingFromRegistry("", "intShowContextMenuAppendPDF", 1)
        ' 100:
        intShowContextMenuEmailPDF = ReadSettingFromRegistry("", "intShowContextMenuEmailPDF", 1)
        ' 110:
        intTiFFChoice = ReadSettingFromRegistry("", "intTiFFChoice", 1)
        ' 120:
        intZIPChoice = ReadSettingFromRegistry("", "intZIPChoice", 1)
        ' 130:
        intMSGChoice = ReadSettingFromRegistry("", "intMSGChoice", 1)
        ' 140:
        intEmailChoice = ReadSettingFromRegistry("", "intEmailChoice", "")
        ' 150:
        EmailOnePDFName = ReadSettingFromRegistry("", "EmailOnePDFName", "MergedDocuments")
        ' 160:
        EmailPortfolioName = ReadSettingFromRegistry("", "EmailPortfolioName", "CombinedDocuments")
        ' 170:
        intIgnorePassword = ReadSettingFromRegistry("", "intIgnorePassword", 0)
        ' 180:
        intEmbedPasswordProtectedPdfs = ReadSettingFromRegistry("", "intEmbedPasswordProtectedPdfs", 0)
        ' 190:
        intIncludeMarkup = ReadSettingFromRegistry("", "intIncludeMarkup", 1)
        ' 200:
        intZipFileToPDFOpenFolder = ReadSettingFromRegistry("", "intZipFileToPDFOpenFolder", 0)
        ' 210:
        intZipFileToPDFSubfolder = ReadSettingFromRegistry("", "intZipFileToPDFSubfolder", 0)
        ' 220:
        DefaultTemplateWatermark = ReadSettingFromRegistry("", "DefaultTemplateWatermark", "")
        ' 230:
        DefaultTemplateSecurity = ReadSettingFromRegistry("", "DefaultTemplateSecurity", "")
        DefaultTemplateBates = ReadSettingFromRegistry("", "DefaultTemplateBates", "")
        ' 240:
        intAddPageNumber = ReadSettingFromRegistry("", "intAddPageNumber", "")
        ' 250:
        intPageNumberLocation = ReadSettingFromRegistry("", "intPageNumberLocation", "")
        ' 260:
        intAddFooterCaption = ReadSettingFromRegistry("", "intAddFooterCaption", "")
        ' 270:
        strFooterCaption = ReadSettingFromRegistry("", "strFooterCaption", "")
        ' 280:
        intFilterFileExtension = ReadSettingFromRegistry("", "intFilterFileExtension", 0)
        ' 290:
        intAddBookmark = ReadSettingFromRegistry("", "intAddBookmark", 1)
        '300:
        intWatermarkPdfFileSystem = ReadSettingFromRegistry("", "intWatermarkPdfFileSystem", 1)
        '310:
        intWatermarkPdfEmailed = ReadSettingFromRegistry("", "intWatermarkPdfEmailed", 0)
        '320:
        intWatermarkPdfAppended = ReadSettingFromRegistry("", "intWatermarkPdfAppended", 0)
        '330:
        intWatermarkAutoPdf = ReadSettingFromRegistry("", "intWatermarkAutoPdf", 0)
        '350:
        intSecurityPdfFileSystem = ReadSettingFromRegistry("", "intSecurityPdfFileSystem", 1)
        '360:
        intSecurityPdfEmailed = ReadSettingFromRegistry("", "intSecurityPdfEmailed", 0)
        '370:
        intSecurityPdfAppended = ReadSettingFromRegistry("", "intSecurityPdfAppended", 0)
        '340:
        intSecurityAutoPdf = ReadSettingFromRegistry("", "intSecurityAutoPdf", 0)
        '3501:
        intBatesPdfFileSystem = ReadSettingFromRegistry("", "intBatesPdfFileSystem", 1)
        '3601:
        intBatesPdfEmailed = ReadSettingFromRegistry("", "intBatesPdfEmailed", 0)
        '3701:
        intBatesPdfAppended = ReadSettingFromRegistry("", "intBatesPdfAppended", 0)
        '3401:
        intBatesAutoPdf = ReadSettingFromRegistry("", "intBatesAutoPdf", 0)
        ' 380:
        intPDFACompliant = ReadSettingFromRegistry("", "intPDFACompliant", 0)
        ' 390:
        ' 400:
        intInsertFolderTitlePage = ReadSettingFromRegistry("", "intInsertFolderTitlePage", 1)
        ' 410:
        intDiscardMessageHeaders = ReadSettingFromRegistry("", "intDiscardMessageHeaders", 0)
        ' 420:
        intDiscardEmailAddresses = ReadSettingFromRegistry("", "intDiscardEmailAddresses", 0)
        ' 430:
        intEmbedUnsupportedFilesInOriginalFormat = ReadSettingFromRegistry("", "intEmbedUnsupportedFilesInOriginalFormat", 1)
        ' 440:
        intNamingScheme = ReadSettingFromRegistry("", "intNamingScheme", 0)
        ' 450:
        DateFormatToUse = ReadSettingFromRegistry("", "DateFormatToUse", "yyyy-MM-dd-HH-mm-ss")
        ' 460:
        intEnableAutomation = ReadSettingFromRegistry("", "intEnableAutomation", 0)
        ' 470:
        Dim strAutomationList As String = ""
        ' 480:
        strAutomationList = ReadSettingFromRegistry("", "AutomationsList", "")
        ' 490:
        objAutomationList.FromText(strAutomationList)
        ' 500:
        strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
        ' 510:
        If strLicenseXML = "" Then
            ' 520:
            subMarkItem(False)
            ' 530:
        Else
            ' 540:
            strLicenseXML = fncDecrypt(strLicenseXML)
            ' 550:
        End If
        ' 560:
        If intPaperSize = 0 Then
            ' A paper size of 0 is not kept. With no stored value the read returns the default 0,
            ' this line sets it to 2, and the next WriteSettings stores 2.
            intPaperSize = 2
        End If
        ' 570:
        Err.Clear()
        ' 580:
        Exit Sub
        ' 590:
L0:
        ' The error is reported and not raised, so a load that stopped partway looks like a
        ' complete one to the caller.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ReadSettings")
    End Sub
End Class
