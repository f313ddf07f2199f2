Namespace Global.PeldeNor.PstToPdfHelper

    ''' <summary>
    ''' Settings of PST to PDF Converter, kept in HKCU\Software\PeldeNor\PTPDFC\Settings (fSettings
    ''' edits them): attachment mode and output folders, output names per item type, paper, page
    ''' numbers and footer, the default watermark, security and Bates templates, and the licence text.
    ''' </summary>
    Public Class cSettings
        ''' <summary>What becomes of attachments (mGlobal.enPDFExportMode).</summary>
        Public intAttachmentType As Integer = 0
        ''' <summary>1 puts an email's attachments (or their PDFs) into a sub folder named after the email's PDF.</summary>
        Public intOutputToSubFolder As Integer = 0
        ''' <summary>1 moves the email's PDF into that sub folder too (&lt;name&gt;_PDFs).</summary>
        Public intOutputEmailPDFToSubFolder As Integer = 0
        ''' <summary>1 puts the email after its attachments in merged PDFs and captions.</summary>
        Public intEmailAtEnd As Integer = 0
        ''' <summary>1 puts the email in front of each attachment's own PDF (SaveAsPDF).</summary>
        Public AddEmailBodyToIndividualPDFAttachment As Integer = 0
        ''' <summary>1 comments out the style blocks of HTML attachments before conversion.</summary>
        Public intIgnoreStylesInHTMLAttachment As Integer = 0
        ''' <summary>1 keeps an image attachment's own size on its PDF page.</summary>
        Public intUseImageOriginalSize As Integer = 0
        ''' <summary>Word paper size of images and pages (7 A4, 2 Letter).</summary>
        Public intPaperSize As Integer = 7
        ''' <summary>0 portrait, 1 landscape.</summary>
        Public intPaperOrientation As Integer = 0
        ''' <summary>1 stamps "Page n of m" at the foot of each page of a finished PDF.</summary>
        Public intAddPageNumbers As Integer = 0
        ''' <summary>Text stamped at the foot of each page (beside the page number).</summary>
        Public strFooterCaption As String = ""
        ''' <summary>Watermark template (&lt;templates&gt;\&lt;name&gt;.wprofile) of every PDF.</summary>
        Public DefaultTemplateWatermark1 As String = ""
        ''' <summary>Security template (.sprofile): open and permissions passwords.</summary>
        Public DefaultTemplateSecurity1 As String = ""
        ''' <summary>Bates numbering template (.bprofile).</summary>
        Public DefaultTemplateBates As String = ""
        ''' <summary>Date format of the ReceivedTime and CurrentDateTime name fields.</summary>
        Public DateFormatToUse As String = "yyyy-MM-dd HHmm"
        ''' <summary>Field 1 of the output name of mail items.</summary>
        Public strDefaultNameMail1 As String = "Subject"
        Public strDefaultNameMail2 As String = ""
        Public strDefaultNameMail3 As String = ""
        Public strDefaultNameMail4 As String = ""
        Public strDefaultNameMail5 As String = ""
        Public strDefaultNameSeparatorMail As String = "Under Score (_)"
        Public strDefaultNameSeparatorMail2 As String = "Under Score (_)"
        Public strDefaultNameSeparatorMail3 As String = "Under Score (_)"
        Public strDefaultNameSeparatorMail4 As String = "Under Score (_)"
        ''' <summary>Field 1 of the output name of appointment items.</summary>
        Public strDefaultNameAppointment1 As String = "Subject"
        Public strDefaultNameAppointment2 As String = ""
        Public strDefaultNameAppointment3 As String = ""
        Public strDefaultNameAppointment4 As String = ""
        Public strDefaultNameAppointment5 As String = ""
        Public strDefaultNameSeparatorAppointment As String = "Under Score (_)"
        Public strDefaultNameSeparatorAppointment2 As String = "Under Score (_)"
        Public strDefaultNameSeparatorAppointment3 As String = "Under Score (_)"
        Public strDefaultNameSeparatorAppointment4 As String = "Under Score (_)"
        ''' <summary>Field 1 of the output name of task items.</summary>
        Public strDefaultNameTask1 As String = "Subject"
        Public strDefaultNameTask2 As String = ""
        Public strDefaultNameTask3 As String = ""
        Public strDefaultNameTask4 As String = ""
        Public strDefaultNameTask5 As String = ""
        Public strDefaultNameSeparatorTask As String = "Under Score (_)"
        Public strDefaultNameSeparatorTask2 As String = "Under Score (_)"
        Public strDefaultNameSeparatorTask3 As String = "Under Score (_)"
        Public strDefaultNameSeparatorTask4 As String = "Under Score (_)"
        Public strLicenseXML As String = ""

        ''' <summary>Reads every setting (a value never written keeps its default) and sets mGlobal.intAttachmentType.</summary>
        Public Sub ReadSettings()
10:         On Error GoTo L0
20:         intAttachmentType = CInt(fNZ(ReadSettingFromRegistry("Settings", "intAttachmentType", CStr(intAttachmentType)), VariantType.Integer))
30:         intOutputToSubFolder = CInt(fNZ(ReadSettingFromRegistry("Settings", "intOutputToSubFolder", CStr(intOutputToSubFolder)), VariantType.Integer))
40:         intOutputEmailPDFToSubFolder = CInt(fNZ(ReadSettingFromRegistry("Settings", "intOutputEmailPDFToSubFolder", CStr(intOutputEmailPDFToSubFolder)), VariantType.Integer))
50:         intEmailAtEnd = CInt(fNZ(ReadSettingFromRegistry("Settings", "intEmailAtEnd", CStr(intEmailAtEnd)), VariantType.Integer))
60:         AddEmailBodyToIndividualPDFAttachment = CInt(fNZ(ReadSettingFromRegistry("Settings", "AddEmailBodyToIndividualPDFAttachment", CStr(AddEmailBodyToIndividualPDFAttachment)), VariantType.Integer))
70:         intIgnoreStylesInHTMLAttachment = CInt(fNZ(ReadSettingFromRegistry("Settings", "intIgnoreStylesInHTMLAttachment", CStr(intIgnoreStylesInHTMLAttachment)), VariantType.Integer))
80:         intUseImageOriginalSize = CInt(fNZ(ReadSettingFromRegistry("Settings", "intUseImageOriginalSize", CStr(intUseImageOriginalSize)), VariantType.Integer))
90:         intPaperSize = CInt(fNZ(ReadSettingFromRegistry("Settings", "intPaperSize", CStr(intPaperSize)), VariantType.Integer))
100:         intPaperOrientation = CInt(fNZ(ReadSettingFromRegistry("Settings", "intPaperOrientation", CStr(intPaperOrientation)), VariantType.Integer))
110:         intAddPageNumbers = CInt(fNZ(ReadSettingFromRegistry("Settings", "intAddPageNumbers", CStr(intAddPageNumbers)), VariantType.Integer))
120:         strFooterCaption = ReadSettingFromRegistry("Settings", "strFooterCaption", strFooterCaption)
130:         DefaultTemplateWatermark1 = ReadSettingFromRegistry("Settings", "DefaultTemplateWatermark1", DefaultTemplateWatermark1)
140:         DefaultTemplateSecurity1 = ReadSettingFromRegistry("Settings", "DefaultTemplateSecurity1", DefaultTemplateSecurity1)
150:         DefaultTemplateBates = ReadSettingFromRegistry("Settings", "DefaultTemplateBates", DefaultTemplateBates)
160:         DateFormatToUse = ReadSettingFromRegistry("Settings", "DateFormatToUse", DateFormatToUse)
170:         strDefaultNameMail1 = ReadSettingFromRegistry("Settings", "strDefaultNameMail1", strDefaultNameMail1)
180:         strDefaultNameMail2 = ReadSettingFromRegistry("Settings", "strDefaultNameMail2", strDefaultNameMail2)
190:         strDefaultNameMail3 = ReadSettingFromRegistry("Settings", "strDefaultNameMail3", strDefaultNameMail3)
200:         strDefaultNameMail4 = ReadSettingFromRegistry("Settings", "strDefaultNameMail4", strDefaultNameMail4)
210:         strDefaultNameMail5 = ReadSettingFromRegistry("Settings", "strDefaultNameMail5", strDefaultNameMail5)
220:         strDefaultNameSeparatorMail = ReadSettingFromRegistry("Settings", "strDefaultNameSeparatorMail", strDefaultNameSeparatorMail)
230:         strDefaultNameSeparatorMail2 = ReadSettingFromRegistry("Settings", "strDefaultNameSeparatorMail2", strDefaultNameSeparatorMail2)
240:         strDefaultNameSeparatorMail3 = ReadSettingFromRegistry("Settings", "strDefaultNameSeparatorMail3", strDefaultNameSeparatorMail3)
250:         strDefaultNameSeparatorMail4 = ReadSettingFromRegistry("Settings", "strDefaultNameSeparatorMail4", strDefaultNameSeparatorMail4)
260:         strDefaultNameAppointment1 = ReadSettingFromRegistry("Settings", "strDefaultNameAppointment1", strDefaultNameAppointment1)
270:         strDefaultNameAppointment2 = ReadSettingFromRegistry("Settings", "strDefaultNameAppointment2", strDefaultNameAppointment2)
280:         strDefaultNameAppointment3 = ReadSettingFromRegistry("Settings", "strDefaultNameAppointment3", strDefaultNameAppointment3)
290:         strDefaultNameAppointment4 = ReadSettingFromRegistry("Settings", "strDefaultNameAppointment4", strDefaultNameAppointment4)
300:         strDefaultNameAppointment5 = ReadSettingFromRegistry("Settings", "strDefaultNameAppointment5", strDefaultNameAppointment5)
310:         strDefaultNameSeparatorAppointment = ReadSettingFromRegistry("Settings", "strDefaultNameSeparatorAppointment", strDefaultNameSeparatorAppointment)
320:         strDefaultNameSeparatorAppointment2 = ReadSettingFromRegistry("Settings", "strDefaultNameSeparatorAppointment2", strDefaultNameSeparatorAppointment2)
330:         strDefaultNameSeparatorAppointment3 = ReadSettingFromRegistry("Settings", "strDefaultNameSeparatorAppointment3", strDefaultNameSeparatorAppointment3)
340:         strDefaultNameSeparatorAppointment4 = ReadSettingFromRegistry("Settings", "strDefaultNameSeparatorAppointment4", strDefaultNameSeparatorAppointment4)
350:         strDefaultNameTask1 = ReadSettingFromRegistry("Settings", "strDefaultNameTask1", strDefaultNameTask1)
360:         strDefaultNameTask2 = ReadSettingFromRegistry("Settings", "strDefaultNameTask2", strDefaultNameTask2)
370:         strDefaultNameTask3 = ReadSettingFromRegistry("Settings", "strDefaultNameTask3", strDefaultNameTask3)
380:         strDefaultNameTask4 = ReadSettingFromRegistry("Settings", "strDefaultNameTask4", strDefaultNameTask4)
390:         strDefaultNameTask5 = ReadSettingFromRegistry("Settings", "strDefaultNameTask5", strDefaultNameTask5)
400:         strDefaultNameSeparatorTask = ReadSettingFromRegistry("Settings", "strDefaultNameSeparatorTask", strDefaultNameSeparatorTask)
410:         strDefaultNameSeparatorTask2 = ReadSettingFromRegistry("Settings", "strDefaultNameSeparatorTask2", strDefaultNameSeparatorTask2)
420:         strDefaultNameSeparatorTask3 = ReadSettingFromRegistry("Settings", "strDefaultNameSeparatorTask3", strDefaultNameSeparatorTask3)
430:         strDefaultNameSeparatorTask4 = ReadSettingFromRegistry("Settings", "strDefaultNameSeparatorTask4", strDefaultNameSeparatorTask4)
440:         strLicenseXML = ReadSettingFromRegistry("Settings", "License", "")
450:         mGlobal.intAttachmentType = CType(intAttachmentType, enPDFExportMode)
            Exit Sub
L0:
460:         Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.ReadSettings")
        End Sub

        Public Sub WriteSettings()
10:         On Error GoTo L0
20:         WriteSettingToRegistry("Settings", "intAttachmentType", CStr(intAttachmentType))
30:         WriteSettingToRegistry("Settings", "intOutputToSubFolder", CStr(intOutputToSubFolder))
40:         WriteSettingToRegistry("Settings", "intOutputEmailPDFToSubFolder", CStr(intOutputEmailPDFToSubFolder))
50:         WriteSettingToRegistry("Settings", "intEmailAtEnd", CStr(intEmailAtEnd))
60:         WriteSettingToRegistry("Settings", "AddEmailBodyToIndividualPDFAttachment", CStr(AddEmailBodyToIndividualPDFAttachment))
70:         WriteSettingToRegistry("Settings", "intIgnoreStylesInHTMLAttachment", CStr(intIgnoreStylesInHTMLAttachment))
80:         WriteSettingToRegistry("Settings", "intUseImageOriginalSize", CStr(intUseImageOriginalSize))
90:         WriteSettingToRegistry("Settings", "intPaperSize", CStr(intPaperSize))
100:         WriteSettingToRegistry("Settings", "intPaperOrientation", CStr(intPaperOrientation))
110:         WriteSettingToRegistry("Settings", "intAddPageNumbers", CStr(intAddPageNumbers))
120:         WriteSettingToRegistry("Settings", "strFooterCaption", CStr(strFooterCaption))
130:         WriteSettingToRegistry("Settings", "DefaultTemplateWatermark1", CStr(DefaultTemplateWatermark1))
140:         WriteSettingToRegistry("Settings", "DefaultTemplateSecurity1", CStr(DefaultTemplateSecurity1))
150:         WriteSettingToRegistry("Settings", "DefaultTemplateBates", CStr(DefaultTemplateBates))
160:         WriteSettingToRegistry("Settings", "DateFormatToUse", CStr(DateFormatToUse))
170:         WriteSettingToRegistry("Settings", "strDefaultNameMail1", CStr(strDefaultNameMail1))
180:         WriteSettingToRegistry("Settings", "strDefaultNameMail2", CStr(strDefaultNameMail2))
190:         WriteSettingToRegistry("Settings", "strDefaultNameMail3", CStr(strDefaultNameMail3))
200:         WriteSettingToRegistry("Settings", "strDefaultNameMail4", CStr(strDefaultNameMail4))
210:         WriteSettingToRegistry("Settings", "strDefaultNameMail5", CStr(strDefaultNameMail5))
220:         WriteSettingToRegistry("Settings", "strDefaultNameSeparatorMail", CStr(strDefaultNameSeparatorMail))
230:         WriteSettingToRegistry("Settings", "strDefaultNameSeparatorMail2", CStr(strDefaultNameSeparatorMail2))
240:         WriteSettingToRegistry("Settings", "strDefaultNameSeparatorMail3", CStr(strDefaultNameSeparatorMail3))
250:         WriteSettingToRegistry("Settings", "strDefaultNameSeparatorMail4", CStr(strDefaultNameSeparatorMail4))
260:         WriteSettingToRegistry("Settings", "strDefaultNameAppointment1", CStr(strDefaultNameAppointment1))
270:         WriteSettingToRegistry("Settings", "strDefaultNameAppointment2", CStr(strDefaultNameAppointment2))
280:         WriteSettingToRegistry("Settings", "strDefaultNameAppointment3", CStr(strDefaultNameAppointment3))
290:         WriteSettingToRegistry("Settings", "strDefaultNameAppointment4", CStr(strDefaultNameAppointment4))
300:         WriteSettingToRegistry("Settings", "strDefaultNameAppointment5", CStr(strDefaultNameAppointment5))
310:         WriteSettingToRegistry("Settings", "strDefaultNameSeparatorAppointment", CStr(strDefaultNameSeparatorAppointment))
320:         WriteSettingToRegistry("Settings", "strDefaultNameSeparatorAppointment2", CStr(strDefaultNameSeparatorAppointment2))
330:         WriteSettingToRegistry("Settings", "strDefaultNameSeparatorAppointment3", CStr(strDefaultNameSeparatorAppointment3))
340:         WriteSettingToRegistry("Settings", "strDefaultNameSeparatorAppointment4", CStr(strDefaultNameSeparatorAppointment4))
350:         WriteSettingToRegistry("Settings", "strDefaultNameTask1", CStr(strDefaultNameTask1))
360:         WriteSettingToRegistry("Settings", "strDefaultNameTask2", CStr(strDefaultNameTask2))
370:         WriteSettingToRegistry("Settings", "strDefaultNameTask3", CStr(strDefaultNameTask3))
380:         WriteSettingToRegistry("Settings", "strDefaultNameTask4", CStr(strDefaultNameTask4))
390:         WriteSettingToRegistry("Settings", "strDefaultNameTask5", CStr(strDefaultNameTask5))
400:         WriteSettingToRegistry("Settings", "strDefaultNameSeparatorTask", CStr(strDefaultNameSeparatorTask))
410:         WriteSettingToRegistry("Settings", "strDefaultNameSeparatorTask2", CStr(strDefaultNameSeparatorTask2))
420:         WriteSettingToRegistry("Settings", "strDefaultNameSeparatorTask3", CStr(strDefaultNameSeparatorTask3))
430:         WriteSettingToRegistry("Settings", "strDefaultNameSeparatorTask4", CStr(strDefaultNameSeparatorTask4))
440:         mGlobal.intAttachmentType = CType(intAttachmentType, enPDFExportMode)
            Exit Sub
L0:
450:         Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.WriteSettings")
        End Sub

        Public Sub WriteRegLicense(strXML As String)
10:         On Error GoTo L0
20:         strLicenseXML = strXML
30:         WriteSettingToRegistry("Settings", "License", strXML)
40:         Exit Sub
L0:
50:         Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.WriteRegLicense")
        End Sub
    End Class

End Namespace
