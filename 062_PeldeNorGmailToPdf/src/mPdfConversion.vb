' Converts word-processing files, spreadsheets, presentations, images and GemBox e-mail messages
' to PDF through the GemBox libraries, with application-automation fallbacks. The file converters
' first resolve the final output path, then pick GemBox load options from the file extension, and
' retry with format autodetection when that yields no document. They then apply the shared paper
' settings and header text to each section or worksheet and save with a conformance level and
' image DPI read from global settings. When nothing loads, or the save error branch jumps to a
' fallback label, control passes to WordAppToPdf, ExcelAppToPdf or PowerPointAppToPdf. The
' document, spreadsheet, presentation and image converters return the output path only if that
' file exists, otherwise Nothing.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports GemBox.Document

Public Module mPdfConversion
    ''' <summary>
    ''' Splits a multi-frame TIFF into one PNG per page in the temp subfolder and returns their
    ''' paths in page order. For example, scan.tif with three frames gives scan0.png, scan1.png and
    ''' scan2.png. TempFolder is ByRef so the caller learns where the PNGs went and can clean them
    ''' up. On any error the handler runs and the function returns Nothing.
    ''' </summary>
    Private Function GetAllPagesFromTiFF(ByVal file As String, Optional ByRef TempFolder As String = "") As List(Of String)
        On Error GoTo L1

        Dim pngFiles As New List(Of String)
        Dim tiffImg As Bitmap = Bitmap.FromFile(file)
        Dim pageCount As Integer = tiffImg.GetFrameCount(FrameDimension.Page)
        Dim pngFile As String = ""
        Dim tiffFilenameWithoutExt As String = GetFileNameWithoutExtension(file)
        Dim WindowsTempPTPCSubFolder As String = GetWindowsTempPTPCSubFolder()

        ' SelectActiveFrame must come before each Save, because Save writes whichever frame is
        ' currently active.
        For i As Integer = 0 To pageCount - 1
            tiffImg.SelectActiveFrame(FrameDimension.Page, i)
            ' The page index is appended straight after the base name, so pages from two TIFFs
            ' with the same base name overwrite each other in the shared folder.
            pngFile = fncClearEndSlash(WindowsTempPTPCSubFolder) & "\" & tiffFilenameWithoutExt & i & ".png"
            tiffImg.Save(pngFile, ImageFormat.Png)
            pngFiles.Add(pngFile)
        Next

        ' From here, errors are ignored so that a failure while disposing the bitmap still lets
        ' the folder and list reach the caller.
        On Error Resume Next
        tiffImg.Dispose()
        tiffImg = Nothing

        TempFolder = WindowsTempPTPCSubFolder

        Return pngFiles

        Exit Function
L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.GetAllPagesFromTiFF")
    End Function

    ''' <summary>
    ''' Maps the DPI setting to a pixel density for the PdfSaveOptions.ImageDpi of all three GemBox
    ''' savers. The index runs 0 to 3 for 96, 150, 220 and 330; for example, intImageDPI = 2 gives
    ''' 220.
    ''' </summary>
    Function GemBoxPdfImageDpi() As Integer
        On Error GoTo L0

        ' Zero is the result when the feature is disabled or the index is outside 0 to 3, and
        ' callers pass it to ImageDpi unchanged.
        GemBoxPdfImageDpi = 0

        If objGlobalSettings.intEnableImageDpi <> 0 Then
            Select Case objGlobalSettings.intImageDPI
                Case 0
                    GemBoxPdfImageDpi = 96
                Case 1
                    GemBoxPdfImageDpi = 150
                Case 2
                    GemBoxPdfImageDpi = 220
                Case 3
                    GemBoxPdfImageDpi = 330
            End Select
        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.GemBoxPdfImageDpi")
    End Function

    ''' <summary>
    ''' Builds a permissions flag set from the PDFSecurity switches. Each enabled switch ORs one
    ''' flag into the function's implicit return value, which starts at zero, so with every switch
    ''' off no permission flag is set.
    ''' </summary>
    Function GemBoxPermission() As PdfPermissions
        On Error GoTo L0

        If PDFSecurity.blnAllowAssembly Then
            GemBoxPermission = PdfPermissions.AllowCopy
        End If
        If PDFSecurity.blnAllowCopy Then
            GemBoxPermission = GemBoxPermission Or PdfPermissions.EditContent
        End If
        If PDFSecurity.blnAllowAnnotation Then
            GemBoxPermission = GemBoxPermission Or PdfPermissions.EditFields
        End If
        If PDFSecurity.blnAllowChanges Then
            GemBoxPermission = GemBoxPermission Or PdfPermissions.Annotate
        End If
        If PDFSecurity.blnAllowPrinting Then
            GemBoxPermission = GemBoxPermission Or PdfPermissions.Print
        End If
        If PDFSecurity.blnAllowQualityPrint Then
            GemBoxPermission = GemBoxPermission Or PdfPermissions.HighResolutionPrint
        End If
        If PDFSecurity.blnAllowAccessibility Then
            GemBoxPermission = GemBoxPermission Or PdfPermissions.ExtractAccessibility
        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.GemBoxPermission")
    End Function

    ''' <summary>
    ''' Translates the stored conformance index into a GemBox PdfConformanceLevel. Indexes 1 to 8
    ''' step through PDF/A-1a up to PDF/A-3u; for example, 4 gives PdfA2b. Zero, negative or larger
    ''' values give None, so the PDF is written without an archival profile.
    ''' </summary>
    Function GemBoxPdfConformanceLevel() As PdfConformanceLevel
        On Error GoTo L0
        GemBoxPdfConformanceLevel = PdfConformanceLevel.None
        Select Case objGlobalSettings.intPdfConformanceLevel
            Case 0
                GemBoxPdfConformanceLevel = PdfConformanceLevel.None
            Case 1
                GemBoxPdfConformanceLevel = PdfConformanceLevel.PdfA1a
            Case 2
                GemBoxPdfConformanceLevel = PdfConformanceLevel.PdfA1b
            Case 3
                GemBoxPdfConformanceLevel = PdfConformanceLevel.PdfA2a
            Case 4
                GemBoxPdfConformanceLevel = PdfConformanceLevel.PdfA2b
            Case 5
                GemBoxPdfConformanceLevel = PdfConformanceLevel.PdfA2u
            Case 6
                GemBoxPdfConformanceLevel = PdfConformanceLevel.PdfA3a
            Case 7
                GemBoxPdfConformanceLevel = PdfConformanceLevel.PdfA3b
            Case 8
                GemBoxPdfConformanceLevel = PdfConformanceLevel.PdfA3u
            Case Else
                GemBoxPdfConformanceLevel = PdfConformanceLevel.None
        End Select

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.GemBoxPdfConformanceLevel")
    End Function

    ''' <summary>
    ''' Appends an HTML table of sender, date, recipient, subject and attachments at the end of the
    ''' document. SaveToPdfFromMessage calls it before LoadBody so that the table comes first in the
    ''' output.
    ''' </summary>
    Private Sub LoadHeaders(message As GemBox.Email.MailMessage, document As DocumentModel)
        On Error GoTo L0

        ' Only the first From and To entries are shown, and an empty list raises an error that
        ' goes to the handler, so no header is added. Angle brackets are escaped so that an
        ' address such as Name <a@b> renders as text instead of being parsed as a tag. The date is
        ' formatted like Monday, 3 Mar 2024.
        Dim header As String = String.Format("
            <style>
              * {{ font-size: 12px; font-family: Calibri; }}
              th {{ text-align: left; padding-right: 24px; }}
            </style>
            <table>
              <tr><th>From:</th><td>{0}</td></tr>
              <tr><th>Sent:</th><td>{1:dddd, d MMM yyyy}</td></tr>
              <tr><th>To:</th><td>{2}</td></tr>
              <tr><th>Subject:</th><td>{3}</td></tr>
               <tr><th>Attachments:</th><td>{4}</td></tr>
            </table>
            <hr>",
            message.From(0).ToString().Replace("<", " &lt;").Replace(">", "&gt;"), message.Date,
            message.To(0).ToString().Replace("<", "&lt;").Replace(">", "&gt;"), message.Subject, message.Attachments.ToString())
        ' Loading at Content.End appends to whatever the document already holds rather than
        ' replacing it.
        document.Content.End.LoadText(header, LoadOptions.HtmlDefault)

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.LoadHeaders")
    End Sub

    ''' <summary>
    ''' Appends the message body after the header. Non-empty HTML is used through
    ''' GetEmbeddedBodyHtml, which keeps inline images; otherwise, including when BodyHtml is
    ''' Nothing, the plain-text body is loaded.
    ''' </summary>
    Private Sub LoadBody(message As GemBox.Email.MailMessage, document As DocumentModel)
        On Error GoTo L0

        If Not String.IsNullOrEmpty(message.BodyHtml) Then
            document.Content.End.LoadText(message.GetEmbeddedBodyHtml(), LoadOptions.HtmlDefault)
        Else
            document.Content.End.LoadText(message.BodyText, LoadOptions.TxtDefault)
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.LoadBody")
    End Sub


    ''' <summary>
    ''' Converts a word-processing file to PDF and returns the path actually written, which can
    ''' differ from PdfFile after truncation and the overwrite policy, or Nothing if no file exists
    ''' at the end. The return type is unspecified, so the result is an Object holding a String.
    ''' </summary>
    Public Function GemBoxDocumentToPdf(ByVal docFile As String, ByVal PdfFile As String, Optional HeaderTitle As String = "")
        On Error GoTo L0

        Dim newFile As String = PdfFile

        Dim paperSize As Integer = selectedPaperSize
        Dim paperOrientation As Integer = selectedPaperOrientation

        ' Truncation runs before the overwrite policy, so any renamed path chosen by that policy
        ' is based on the shortened name.
        newFile = GetTruncatedFullFilePath(newFile)
        newFile = GetFileNamePathAfterOverwritePolicy(newFile)
        Dim IsWordDoc As Boolean = False
        Dim IsMHT As Boolean = False
        Dim GemBoxLoadOption As LoadOptions = LoadOptions.DocxDefault

        '*** BEGIN OPEN THE FILE BY RTF OR TXT OR HTML ***
        Dim document As DocumentModel

        ' The extension is lower-cased before matching, so DOCX and docx choose the same loader;
        ' unknown extensions are tried as DOCX first.
        Select Case LCase(GetExtensionNameWithoutDotFromFileName(docFile))
            Case "doc", "dot"
                GemBoxLoadOption = LoadOptions.DocDefault
                IsWordDoc = True
            Case "docx", "dotx", "dotm", "docm"
                GemBoxLoadOption = LoadOptions.DocxDefault
                IsWordDoc = True
            Case "txt"
                GemBoxLoadOption = LoadOptions.TxtDefault
            Case "rtf"
                GemBoxLoadOption = LoadOptions.RtfDefault
            Case "htm", "html"
                GemBoxLoadOption = LoadOptions.HtmlDefault
            Case "mhtm", "mht", "mhtml"
                IsMHT = True
            Case "odt"
                GemBoxLoadOption = LoadOptions.OdtDefault
            Case "xml"
                GemBoxLoadOption = LoadOptions.XmlDefault
            Case Else
                GemBoxLoadOption = LoadOptions.DocxDefault
        End Select

        document = Nothing
        ' MHT variants have no explicit load option here and go straight to autodetection.
        If IsMHT Then
            document = DocumentModel.Load(docFile)
        Else
            'We need to do a cascade open document check:
            'First attempt to use the file type as detected. If that fails, then try using no file extension filter and allow GemBox access to the full app list
            'Even if the extension doesn't match, we still want to open the file.
            GemBoxLoadOption.PreserveUnsupportedFeatures = False
            ' With Resume Next, a throwing Load leaves document as Nothing rather than leaving the
            ' routine; that Nothing is what triggers the autodetect retry below and, if that also
            ' fails, the Word automation branch.
            On Error Resume Next
            document = DocumentModel.Load(docFile, GemBoxLoadOption)
            If document Is Nothing Then
                'document type / extension mismatch, open the document without specifying a file type filter / enabling autodetect
                On Error Resume Next
                document = DocumentModel.Load(docFile)
            End If
            ' Clearing Err keeps a load failure from lingering into later Err.Number checks once a
            ' document has loaded.
            Err.Clear()
        End If

        On Error GoTo L0

        If Not document Is Nothing Then
            'Create a sections object
            Dim sections As SectionCollection = Nothing
            sections = document.Sections

            Dim Section As Section = Nothing
            Dim sectionPageSetup As PageSetup = Nothing

            'Cycle through all document sections
            For Each Section In sections
                'Get the parameters of the selected section
                sectionPageSetup = Section.PageSetup

                ' Paper type and orientation are overwritten only when the user chose to override
                ' page setup; otherwise each section keeps its own settings. Orientation receives
                ' the integer setting directly.
                If selectedOverwritePageSetup Then
                    sectionPageSetup.PaperType = GetPdfPageSize_GemBoxLib(paperSize)
                    sectionPageSetup.Orientation = paperOrientation
                End If

                ' Only non-Word inputs get fixed 60-unit margins on every side; Word files keep
                ' their authored margins.
                If Not IsWordDoc Then
                    sectionPageSetup.PageMargins.Top = 60
                    sectionPageSetup.PageMargins.Bottom = 60
                    sectionPageSetup.PageMargins.Left = 60
                    sectionPageSetup.PageMargins.Right = 60
                End If

                ' Scaling runs after the margins are set, because the space available to pictures
                ' is measured from the final page size and margins.
                ScaleLargerPictureElementToFitMargin(Section)
                ' The header text is added per section, so every section of a multi-section
                ' document gets the file name in its header or footer.
                InsertEmailAttachmentNameToHeaderInDoc(document, Section, HeaderTitle)

                Call ReleaseCOM(Section, True)
                Section = Nothing
            Next

            ' Bookmarks are turned off, and the conformance and DPI come from the shared settings
            ' helpers, so all converters produce PDFs that match.
            Dim pdfOptions = New PdfSaveOptions
            With pdfOptions
                .ConformanceLevel = GemBoxPdfConformanceLevel()
                .ImageDpi = GemBoxPdfImageDpi()
                .BookmarksCreateOptions = PdfBookmarksCreateOptions.None
            End With

            ' Errors from Save are captured into errDescription instead of jumping to L0, so the
            ' sections and document are still released before any fallback runs.
            On Error Resume Next
            document.Save(newFile, pdfOptions)

            Dim errDescription As String = ""
            If Err.Number <> 0 Then
                errDescription = Err.Description
            End If

            Call ReleaseCOM(sections, True)
            sections = Nothing
            Call ReleaseCOM(document, True)
            document = Nothing

            ' A captured save error may jump to wordAutomate, which lies inside the Else branch,
            ' so the Word automation path is entered with the original source file and the
            ' already-resolved output path.
            If errDescription <> "" Then
                If InStr(errDescription, "System.OutOfMemoryException" > 0) Then
                    Err.Clear()
                    GoTo wordAutomate
                End If
            End If
        Else
' Both a document that never loaded and a jump from the save error branch arrive here;
' WordAppToPdf's result replaces newFile, so the existence check below tests whatever path it
' returned.
wordAutomate:
            newFile = WordAppToPdf(docFile, newFile, False, 0, 0)
        End If

        On Error GoTo L0

        ' Success is judged only by whether the file exists on disk, not by which path produced
        ' it.
        If My.Computer.FileSystem.FileExists(newFile) Then
            GemBoxDocumentToPdf = newFile
        Else
            GemBoxDocumentToPdf = Nothing
        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.GemBoxDocumentToPdf")
    End Function

    ''' <summary>
    ''' Shrinks every picture in the section, including nested ones, so that it fits inside the page
    ''' minus its margins, keeping the aspect ratio; pictures that already fit are left unchanged
    ''' and never enlarged.
    ''' </summary>
    Public Sub ScaleLargerPictureElementToFitMargin(ByVal Section As Section)
        On Error GoTo L0

        Dim Picture As Picture
        For Each Element As Element In Section.GetChildElements(True, ElementType.Picture)
            Picture = Element

            Dim pictureLayoutSize As Size = Picture.Layout.Size
            Dim sectionPageSetup As PageSetup = Section.PageSetup
            Dim margins As PageMargins = sectionPageSetup.PageMargins

            ' For example, a page 612 wide with 60 margins on each side leaves 492, so a picture
            ' 984 wide gives scaleWidth = 0.5.
            Dim scaleWidth As Double = (sectionPageSetup.PageWidth - margins.Left() - margins.Right()) / pictureLayoutSize.Width
            Dim scaleHeight As Double = (sectionPageSetup.PageHeight - margins.Top() - margins.Bottom()) / pictureLayoutSize.Height

            ' The smaller ratio is the one that makes both sides fit; continuing the example, with
            ' scaleHeight = 2 the scale is 0.5 and a 984 by 336 picture becomes 492 by 168.
            Dim scale As Double = Math.Min(scaleWidth, scaleHeight)

            ' A scale of 1 or more means the picture already fits, and it is left as authored.
            If scale < 1 Then
                Picture.Layout.Size = New Size(pictureLayoutSize.Width * scale, pictureLayoutSize.Height * scale)
            End If
        Next

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.ScaleLargerPictureElementToFitMargin")
    End Sub

    ''' <summary>
    ''' Appends the filtered file name as a left-aligned paragraph to each section's default header
    ''' or footer, creating that header or footer if the section lacks it.
    ''' </summary>
    Private Sub InsertEmailAttachmentNameToHeaderInDoc(ByRef document As DocumentModel, ByRef objSection As Section, ByVal HeaderTitle As String)
        On Error GoTo L0
        ' The title is filtered before the blank check here, unlike the spreadsheet variant, which
        ' checks the raw title.
        HeaderTitle = FilterHeaderTitle(HeaderTitle)
        ' The setting is an integer used with And; any nonzero value together with a non-blank
        ' title enables the text.
        If objGlobalSettings.intPrintFileNameInHeader And Trim(HeaderTitle) <> "" Then
            Dim headerFooterKind As HeaderFooterType
            If objGlobalSettings.intPrintFileNameLocation = 0 Then
                'Header - line 1
                headerFooterKind = HeaderFooterType.HeaderDefault
            Else
                'Footer - line 2
                headerFooterKind = HeaderFooterType.FooterDefault
            End If

            '0-HorizontalAlignment.Left (default)
            '1-HorizontalAlignment.Center
            '2-HorizontalAlignment.Right
            Dim alignment As HorizontalAlignment = 0

            Dim header As HeaderFooter = Nothing

            ' An existing header or footer of this kind keeps its content, and the name is added
            ' as another block after it.
            header = objSection.HeadersFooters.Item(headerFooterKind)
            If Not (header Is Nothing) Then
                header.Blocks.Add(New Paragraph(document, HeaderTitle) With
                {
                    .ParagraphFormat = New ParagraphFormat With
                    {
                        .Alignment = alignment
                    }
                })

            Else

                objSection.HeadersFooters.Add(New HeaderFooter(document, headerFooterKind,
                    New Block() {New Paragraph(document, HeaderTitle) With
                    {
                        .ParagraphFormat = New ParagraphFormat With
                        {
                            .Alignment = alignment
                        }
                    }}))

            End If
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.InsertEmailAttachmentNameToHeaderInDoc")
    End Sub

    ''' <summary>
    ''' Adds a Page of NumPages field pair, which renders like 3 of 12, to each section's default
    ''' header or footer. Location values 0 to 2 place it in the header and 3 to 5 in the footer,
    ''' aligned left, centre and right in turn; any other value puts it in the footer on the right.
    ''' </summary>
    Private Sub InsertPageNumberToWordDoc(ByRef document As DocumentModel, ByRef objSection As Section)
        On Error GoTo L0
        If objGlobalSettings.intAddPageNumber Then
            '0-Left (default)
            '1-Center
            '2-Right
            Dim alignment As HorizontalAlignment
            Dim headerFooterKind As HeaderFooterType

            Select Case objGlobalSettings.intPageNumberLocation
                Case 0
                    headerFooterKind = HeaderFooterType.HeaderDefault
                    alignment = 0
                Case 1
                    headerFooterKind = HeaderFooterType.HeaderDefault
                    alignment = 1
                Case 2
                    headerFooterKind = HeaderFooterType.HeaderDefault
                    alignment = 2
                Case 3
                    headerFooterKind = HeaderFooterType.FooterDefault
                    alignment = 0
                Case 4
                    headerFooterKind = HeaderFooterType.FooterDefault
                    alignment = 1
                Case 5
                    headerFooterKind = HeaderFooterType.FooterDefault
                    alignment = 2
                Case Else
                    headerFooterKind = HeaderFooterType.FooterDefault
                    alignment = 2
            End Select

            Dim header As HeaderFooter = Nothing

            header = objSection.HeadersFooters.Item(headerFooterKind)
            If Not (header Is Nothing) Then
                ' Fields are used instead of literal numbers so that the PDF renderer fills in the
                ' page number and total page count for each page.
                header.Blocks.Add(New Paragraph(document, New Inline() {
                                    New Field(document, FieldType.Page),
                                    New Run(document, " of "),
                                    New Field(document, FieldType.NumPages)}) With
                {
                    .ParagraphFormat = New ParagraphFormat With
                    {
                        .Alignment = alignment
                    }
                })

            Else

                objSection.HeadersFooters.Add(New HeaderFooter(document, headerFooterKind,
                    New Block() {New Paragraph(document, New Inline() {
                                    New Field(document, FieldType.Page),
                                    New Run(document, " of "),
                                    New Field(document, FieldType.NumPages)}) With
                    {
                        .ParagraphFormat = New ParagraphFormat With
                        {
                            .Alignment = alignment
                        }
                    }}))

            End If
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.InsertPageNumberToWordDoc")
    End Sub

    ''' <summary>
    ''' Adds the configured title caption text to each section's default header or footer, appending
    ''' to an existing one or creating a new one.
    ''' </summary>
    Private Sub InsertTitleCaptionToWordDoc(ByRef document As DocumentModel, ByRef objSection As Section)
        On Error GoTo L1

        If objGlobalSettings.intAddTitleCaption And objGlobalSettings.strTitleCaption <> "" Then
            Dim pageNumberAlignment As HorizontalAlignment
            Dim pageNumberHeaderFooterKind As HeaderFooterType

            Dim headerFooterKind As HeaderFooterType
            Dim alignment As HorizontalAlignment = 0


            ' Location 0 selects the header; every other value selects the footer.
            If objGlobalSettings.intTitleCaptionLocation = 0 Then 'Header
                headerFooterKind = HeaderFooterType.HeaderDefault
            Else 'Footer
                headerFooterKind = HeaderFooterType.FooterDefault
            End If

            'Align appropriately if Batesing is available, as will use same line
            If objGlobalSettings.intAddPageNumber Then
                If pageNumberHeaderFooterKind = headerFooterKind Then
                    If pageNumberAlignment <> 0 Then
                        alignment = 0 'Left
                    Else
                        alignment = 2 'right
                    End If
                End If
            End If

            Dim header As HeaderFooter = Nothing

            header = objSection.HeadersFooters.Item(headerFooterKind)
            If Not (header Is Nothing) Then
                header.Blocks.Add(New Paragraph(document, objGlobalSettings.strTitleCaption) With
                {
                    .ParagraphFormat = New ParagraphFormat With
                    {
                        .Alignment = alignment
                    }
                })

            Else

                objSection.HeadersFooters.Add(New HeaderFooter(document, headerFooterKind,
                    New Block() {New Paragraph(document, objGlobalSettings.strTitleCaption) With
                    {
                        .ParagraphFormat = New ParagraphFormat With
                        {
                            .Alignment = alignment
                        }
                    }}))

            End If
        End If

        Exit Sub
L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.InsertTitleCaptionToWordDoc")
    End Sub

    ''' <summary>
    ''' Uses the title caption settings and text, and places them in the same way as
    ''' InsertTitleCaptionToWordDoc.
    ''' </summary>
    Private Sub InsertBatesToWordDoc(ByRef document As DocumentModel, ByRef objSection As Section)
        On Error GoTo L1

        If objGlobalSettings.intAddTitleCaption And objGlobalSettings.strTitleCaption <> "" Then
            Dim pageNumberAlignment As HorizontalAlignment
            Dim pageNumberHeaderFooterKind As HeaderFooterType

            Dim headerFooterKind As HeaderFooterType
            Dim alignment As HorizontalAlignment = 0


            If objGlobalSettings.intTitleCaptionLocation = 0 Then 'Header
                headerFooterKind = HeaderFooterType.HeaderDefault
            Else 'Footer
                headerFooterKind = HeaderFooterType.FooterDefault
            End If

            'Align appropriately if Batesing is available, as will use same line
            If objGlobalSettings.intAddPageNumber Then
                If pageNumberHeaderFooterKind = headerFooterKind Then
                    If pageNumberAlignment <> 0 Then
                        alignment = 0 'Left
                    Else
                        alignment = 2 'right
                    End If
                End If
            End If

            Dim header As HeaderFooter = Nothing

            header = objSection.HeadersFooters.Item(headerFooterKind)
            If Not (header Is Nothing) Then
                header.Blocks.Add(New Paragraph(document, objGlobalSettings.strTitleCaption) With
                {
                    .ParagraphFormat = New ParagraphFormat With
                    {
                        .Alignment = alignment
                    }
                })

            Else

                objSection.HeadersFooters.Add(New HeaderFooter(document, headerFooterKind,
                    New Block() {New Paragraph(document, objGlobalSettings.strTitleCaption) With
                    {
                        .ParagraphFormat = New ParagraphFormat With
                        {
                            .Alignment = alignment
                        }
                    }}))

            End If
        End If

        Exit Sub
L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.InsertBatesToWordDoc")
    End Sub


    ''' <summary>
    ''' Converts a spreadsheet to PDF the same way the word-processing converter does: resolve the
    ''' output path, load with an extension-based option and then autodetect, set print options per
    ''' worksheet, save, and fall back to Excel automation. It returns the path if the file exists,
    ''' otherwise Nothing.
    ''' </summary>
    Public Function GemBoxSpreadSheetToPdf(ByVal xlsFile As String, ByVal PdfFile As String, Optional HeaderTitle As String = "")
        On Error GoTo L0

        Dim newFile As String = PdfFile

        Dim paperSize As Integer = selectedPaperSize
        Dim paperOrientation As Integer = selectedPaperOrientation

        newFile = GetTruncatedFullFilePath(newFile)
        newFile = GetFileNamePathAfterOverwritePolicy(newFile)

        '*** BEGIN OPEN THE FILE BY RTF OR TXT OR HTML ***
        Dim document As GemBox.Spreadsheet.ExcelFile
        Dim loadOption As GemBox.Spreadsheet.LoadOptions
        ' The extension is matched as returned, without LCase, so an upper-case extension takes
        ' Case Else and is tried as XLSX first, then autodetected.
        Select Case GetExtensionNameWithoutDotFromFileName(xlsFile)
            'Binary
            Case "xls", "xlt", "xla", "xlr", "xlw", "xl", "xlm"
                loadOption = GemBox.Spreadsheet.LoadOptions.XlsDefault
            Case "xlsx", "xlsm", "xltm", "xlam", "xltx"
                loadOption = GemBox.Spreadsheet.LoadOptions.XlsxDefault
            Case "xlsb"
                loadOption = GemBox.Spreadsheet.LoadOptions.XlsbDefault
                'Non-Binary
            Case "ods"
                loadOption = GemBox.Spreadsheet.LoadOptions.OdsDefault
            Case "csv"
                loadOption = GemBox.Spreadsheet.LoadOptions.CsvDefault
            Case "xml"
                loadOption = GemBox.Spreadsheet.LoadOptions.XmlDefault
            Case "prn"
                loadOption = GemBox.Spreadsheet.LoadOptions.TxtDefault
            Case Else
                loadOption = GemBox.Spreadsheet.LoadOptions.XlsxDefault
        End Select

        document = Nothing
        ' As in the document path, a throwing Load leaves document as Nothing so that the
        ' autodetect retry and the ExcelAppToPdf branch can take over.
        On Error Resume Next
        document = GemBox.Spreadsheet.ExcelFile.Load(xlsFile, loadOption)
        If document Is Nothing Then
            On Error Resume Next
            document = GemBox.Spreadsheet.ExcelFile.Load(xlsFile)
        End If
        Err.Clear()
        On Error GoTo L0

        If Not document Is Nothing Then
            Dim worksheet As GemBox.Spreadsheet.ExcelWorksheet = Nothing
            For Each worksheet In document.Worksheets

                'Get the parameters of the selected section
                Dim printOptions As GemBox.Spreadsheet.ExcelPrintOptions = worksheet.PrintOptions
                'Horizontaly centered 
                printOptions.HorizontalCentered = objGlobalSettings.intExcelCenterHorizontally
                'Vertically centered 
                printOptions.VerticalCentered = objGlobalSettings.intExcelCenterVertically
                'Print headings
                printOptions.PrintHeadings = objGlobalSettings.intExcelPrintHeadings
                'Gridlines 
                printOptions.PrintGridlines = objGlobalSettings.intExcelPrintGridlines
                ' The integer settings above are converted to Boolean, so any nonzero value turns
                ' the option on.
                If selectedOverwritePageSetup Then
                    'paper size 
                    printOptions.PaperType = GetPdfPageSize_GemBoxLib(paperSize)
                    'orientation 
                    If paperOrientation = 0 Then
                        printOptions.Portrait = True
                    Else
                        printOptions.Portrait = False
                    End If
                End If
                'Fit to 1 page wide by 1 page tall 
                printOptions.FitToPage = True
                ' A height of 0 leaves the number of pages down unconstrained, so each sheet is
                ' scaled to one page wide and runs onto as many pages tall as needed.
                printOptions.FitWorksheetWidthToPages = 1
                printOptions.FitWorksheetHeightToPages = 0

                ' Runs once per worksheet, so every sheet's page header or footer carries the file
                ' name.
                InsertEmailAttachmentNameToHeaderInXls(worksheet, HeaderTitle)

                Call ReleaseCOM(worksheet, True)
            Next

            Dim pdfOptions = New GemBox.Spreadsheet.PdfSaveOptions
            ' EntireFile exports every worksheet rather than only the active one.
            pdfOptions.SelectionType = GemBox.Spreadsheet.SelectionType.EntireFile
            pdfOptions.ConformanceLevel = GemBoxPdfConformanceLevel()
            pdfOptions.ImageDpi = GemBoxPdfImageDpi()

            On Error Resume Next
            document.Save(newFile, pdfOptions)
            Dim errDescription As String = ""
            If Err.Number <> 0 Then
                errDescription = Err.Description
            End If

            Call ReleaseCOM(document, True)
            document = Nothing

            'Trying to catch no printable pages and retrying Excel COM method. We can still revert to LibreOffice after that if needed.
            'The newer version of GemBox catches this error better.
            If errDescription <> "" Then
                If InStr(errDescription, "System.OutOfMemoryException" > 0) Then
                    Err.Clear()
                    ' A partial PDF from the failed save is deleted before the jump, so the Excel
                    ' fallback writes to the same path.
                    If My.Computer.FileSystem.FileExists(newFile) Then
                        On Error Resume Next
                        'Delete silently
                        My.Computer.FileSystem.DeleteFile(newFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                        Err.Clear()
                    End If
                    GoTo excelAutomate
                End If
            End If

        Else
' Reached when loading failed or by the jump from the save error branch; ExcelAppToPdf's return
' value becomes the path checked below.
excelAutomate:
            newFile = ExcelAppToPdf(xlsFile, newFile)

        End If

        On Error GoTo L0

        If My.Computer.FileSystem.FileExists(newFile) Then
            GemBoxSpreadSheetToPdf = newFile
        Else
            GemBoxSpreadSheetToPdf = Nothing
        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description & vbCrLf & "FileName = " & xlsFile, Err.Number, Erl(), "mPdfConversion.GemBoxSpreadSheetToPdf")
    End Function

    ''' <summary>
    ''' Writes the filtered file name into the left section of the worksheet's default-page header
    ''' or footer. The assignment replaces any content already in that section.
    ''' </summary>
    Private Sub InsertEmailAttachmentNameToHeaderInXls(ByRef worksheet As GemBox.Spreadsheet.ExcelWorksheet, ByVal HeaderTitle As String)
        On Error GoTo L0
        'Print header
        If objGlobalSettings.intPrintFileNameInHeader And Trim(HeaderTitle) <> "" Then

            If objGlobalSettings.intPrintFileNameLocation = 0 Then
                'Header - line 1
                worksheet.HeadersFooters.DefaultPage.Header.LeftSection.Content = FilterHeaderTitle(HeaderTitle)
            Else
                'Footer - line 2
                worksheet.HeadersFooters.DefaultPage.Footer.LeftSection.Content = FilterHeaderTitle(HeaderTitle)
            End If

        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.InsertEmailAttachmentNameToHeaderInXls")
    End Sub

    ''' <summary>
    ''' Removes the .mhtml suffix from converted e-mail names, so that, for example,
    ''' Invoice.msg.mhtml is shown as Invoice.msg. Replace changes every occurrence and leaves other
    ''' names unchanged.
    ''' </summary>
    Function FilterHeaderTitle(ByVal HeaderTitle As String) As String
        On Error GoTo L0

        Dim HeaderTitle2 As String = HeaderTitle
        HeaderTitle2 = Replace(HeaderTitle2, ".msg.mhtml", ".msg")
        HeaderTitle2 = Replace(HeaderTitle2, ".eml.mhtml", ".eml")
        FilterHeaderTitle = HeaderTitle2

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.FilterHeaderTitle")
    End Function

    ''' <summary>
    ''' Converts a presentation to PDF using the same load, retry, save and fallback sequence as the
    ''' other GemBox converters, with PowerPointAppToPdf as the fallback. No page setup or header
    ''' text is applied here.
    ''' </summary>
    Public Function GemBoxPresentationToPdf(ByVal pptFile As String, ByVal PdfFile As String, Optional HeaderTitle As String = "")
        On Error GoTo L0

        Dim newFile As String = PdfFile
        Dim errDescription As String = ""

        newFile = GetTruncatedFullFilePath(newFile)
        newFile = GetFileNamePathAfterOverwritePolicy(newFile)

        '*** BEGIN OPEN THE FILE BY RTF OR TXT OR HTML ***
        Dim document As GemBox.Presentation.PresentationDocument
        Dim loadOption As GemBox.Presentation.LoadOptions
        ' Only a lower-case pptx selects the PPTX loader; every other extension, including PPTX,
        ' is tried as PPT first and then autodetected.
        Select Case GetExtensionNameWithoutDotFromFileName(pptFile)
            Case "pptx"
                loadOption = GemBox.Presentation.LoadOptions.Pptx
            Case Else
                loadOption = GemBox.Presentation.LoadOptions.Ppt
        End Select

        document = Nothing
        ' A failed typed load leaves document as Nothing, which sends the file to the autodetect
        ' retry and then to PowerPoint automation.
        On Error Resume Next
        document = GemBox.Presentation.PresentationDocument.Load(pptFile, loadOption)
        If document Is Nothing Then
            On Error Resume Next
            document = GemBox.Presentation.PresentationDocument.Load(pptFile)
        End If
        Err.Clear()
        On Error GoTo L0

        If Not document Is Nothing Then

            Dim pdfOptions = New GemBox.Presentation.PdfSaveOptions
            pdfOptions.ConformanceLevel = GemBoxPdfConformanceLevel()
            pdfOptions.ImageDpi = GemBoxPdfImageDpi()

            On Error Resume Next
            document.Save(newFile, pdfOptions)
            If Err.Number <> 0 Then
                errDescription = Err.Description
            End If

            Call ReleaseCOM(document, True)
            document = Nothing
            If errDescription <> "" Then
                If InStr(errDescription, "System.OutOfMemoryException" > 0) Then
                    Err.Clear()
                    GoTo powerpointAutomate
                End If
            End If
        Else
' Reached when loading failed or by the jump from the save error branch; PowerPointAppToPdf's
' return value replaces newFile before the existence check.
powerpointAutomate:
            newFile = PowerPointAppToPdf(pptFile, newFile)
        End If

        On Error GoTo L0

        If My.Computer.FileSystem.FileExists(newFile) Then
            GemBoxPresentationToPdf = newFile
        Else
            GemBoxPresentationToPdf = Nothing
        End If

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.SavePowerPointToPdf")
    End Function

    ''' <summary>
    ''' Converts one image file to a PDF page and returns strOutputFile if that file exists
    ''' afterwards, otherwise Nothing. TIFFs go through the multipage converter; formats that GDI+
    ''' supports are tried directly; other formats, and GDI+ formats that ImageToPDF fails on, are
    ''' first converted to a temporary PNG.
    ''' </summary>
    Public Function ConvertImageToPDF(ByVal imageName As String, ByVal strImagePath As String, ByVal strOutputFile As String) As String
        On Error GoTo L0
        ' Without loaded settings the function returns Nothing before touching any file.
        If objGlobalSettings Is Nothing Then Exit Function
        Dim bestFitImagePath As String

        Dim AttachmentExtractPath As String = ""

        Dim paperSize As Integer = selectedPaperSize
        Dim paperOrientation As Integer = selectedPaperOrientation

        ' Only the overwrite policy is applied here; unlike the GemBox converters, the output path
        ' is not truncated first.
        strOutputFile = GetFileNamePathAfterOverwritePolicy(strOutputFile)



        ' The Boolean results of ConvertMultipageTifftoPdf and the PNG-based ImageToPDF are not
        ' used; the file check at completeConversion decides the outcome.
        If IsTiffFile(strImagePath) Then
            If ConvertMultipageTifftoPdf(strImagePath, strOutputFile, paperSize, paperOrientation, imageName, 0) Then
            End If
        Else
            ' A successful direct conversion skips the PNG step by jumping to completeConversion.
            If IsGDIPlusSupportedImageFormat(strImagePath) Then
                If ImageToPDF(strImagePath, strOutputFile, imageName, paperSize, paperOrientation) Then
                    GoTo completeConversion
                End If
            End If

            'Convert Other Image Formats

            bestFitImagePath = ProcessImageToPNG(strImagePath)
            If bestFitImagePath <> "" Then
                If ImageToPDF(bestFitImagePath, strOutputFile, imageName, paperSize, paperOrientation) Then
                End If
                ' The intermediate PNG is deleted whether or not the PDF conversion succeeded.
                Call SafeFileDelete(bestFitImagePath)
            End If

        End If
' The result is set only when the file exists, so a failed conversion returns Nothing.
completeConversion:
        If My.Computer.FileSystem.FileExists(strOutputFile) Then
            ConvertImageToPDF = strOutputFile
        End If

        Exit Function

L0:
        ' After the handler, Err is cleared so that the caller does not see this routine's error.
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.ConvertImageToPDF")
        Err.Clear()
    End Function

    ''' <summary>
    ''' Maps the stored paper-size index to a GemBox PaperType. Indexes 0 to 9 cover Letter, Legal,
    ''' A2 to A6, B4, B5 JIS and Tabloid; for example, 4 gives A4. Any other index also falls back
    ''' to A4.
    ''' </summary>
    Public Function GetPdfPageSize_GemBoxLib(ByVal intPaperSize As Integer) As PaperType
        On Error GoTo L0

        Select Case intPaperSize
            Case 0
                GetPdfPageSize_GemBoxLib = PaperType.Letter
            Case 1
                GetPdfPageSize_GemBoxLib = PaperType.Legal
            Case 2
                GetPdfPageSize_GemBoxLib = PaperType.A2
            Case 3
                GetPdfPageSize_GemBoxLib = PaperType.A3
            Case 4
                GetPdfPageSize_GemBoxLib = PaperType.A4
            Case 5
                GetPdfPageSize_GemBoxLib = PaperType.A5
            Case 6
                GetPdfPageSize_GemBoxLib = PaperType.A6
            Case 7
                GetPdfPageSize_GemBoxLib = PaperType.B4
            Case 8
                GetPdfPageSize_GemBoxLib = PaperType.B5JIS
            Case 9
                GetPdfPageSize_GemBoxLib = PaperType.Tabloid
            Case Else
                GetPdfPageSize_GemBoxLib = PaperType.A4
        End Select

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mBestFitImage.GetPdfPageSize_GemBoxLib")
    End Function

    ''' <summary>
    ''' Writes one e-mail as a PDF at PdfFile: a header table (from, sent, to, subject) and the body
    ''' (HTML with its inline images, or plain text), with the chosen page setup. Page numbers,
    ''' captions, watermark and passwords come later (mPDFMerger.ProcessPasswordAction).
    ''' </summary>
    Public Sub SaveToPdfFromMessage(message As GemBox.Email.MailMessage, ByVal PdfFile As String)
        On Error GoTo L0
        Dim document As New DocumentModel()
        ' Headers must load before the body, because both append at the end of the same document.
        LoadHeaders(message, document)
        LoadBody(message, document)
        ' Only paper type and orientation are overridden here; margins keep their defaults, unlike
        ' non-Word files in GemBoxDocumentToPdf.
        For Each objSection As Section In document.Sections
            If selectedOverwritePageSetup Then
                objSection.PageSetup.PaperType = GetPdfPageSize_GemBoxLib(selectedPaperSize)
                objSection.PageSetup.Orientation = selectedPaperOrientation
            End If
            ScaleLargerPictureElementToFitMargin(objSection)
        Next
        ' Conformance and DPI come from the same helpers as the file converters; bookmark options
        ' are left at their defaults.
        Dim pdfOptions As New PdfSaveOptions With {.ConformanceLevel = GemBoxPdfConformanceLevel(), .ImageDpi = GemBoxPdfImageDpi()}
        ' PdfFile is used exactly as given, with no truncation or overwrite policy applied.
        document.Save(PdfFile, pdfOptions)
        document.Dispose()
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mPdfConversion.SaveToPdfFromMessage")
    End Sub
End Module
