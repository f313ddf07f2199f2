''' <summary>
''' The layout of the settings dialog (fSettings), written for the control fields its two designer
''' files declare: tabs for general PDF options, file naming, watermark and stamps, security, Bates
''' numbering and page setup. New joins fSettings_Load, so the dialog shows the stored values.
''' </summary>
Partial Class fSettings

    Public Sub New()
        InitializeComponent()
        AddHandler Me.Load, AddressOf fSettings_Load
    End Sub

    ''' <summary>Puts the controls one below the other at x from y in the parent; returns the next free y.</summary>
    Private Function PlaceColumn(ByVal parent As Control, ByVal x As Integer, ByVal y As Integer, ParamArray ctrls() As Control) As Integer
        For Each c As Control In ctrls
            c.Location = New Point(x, y)
            If TypeOf c Is Label OrElse TypeOf c Is CheckBox OrElse TypeOf c Is RadioButton Then c.AutoSize = True
            parent.Controls.Add(c)
            y += If(TypeOf c Is ListBox OrElse TypeOf c Is GroupBox, c.Height + 6, 26)
        Next
        Return y
    End Function

    ''' <summary>A group box sized to the controls placed in it.</summary>
    Private Function MakeGroup(ByVal gb As GroupBox, ByVal strText As String, ByVal intWidth As Integer, ParamArray ctrls() As Control) As GroupBox
        gb.Text = strText
        gb.Width = intWidth
        gb.Height = PlaceColumn(gb, 10, 20, ctrls) + 4
        Return gb
    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tabMain = New TabControl()
        Me.tpAttachments = New TabPage()
        Me.chkOutputSubFolder = New CheckBox()
        Me.tpNaming = New TabPage()
        Me.lblMail2 = New Label()
        Me.lblSepMail1 = New Label()
        Me.lblMail1 = New Label()
        Me.cboMail2 = New ComboBox()
        Me.cboSeparatorMail = New ComboBox()
        Me.cboMail1 = New ComboBox()
        Me.lblForOutlookMailItem = New Label()
        Me.cmdSave = New Button()
        Me.cmdExit = New Button()
        Me.lblMail3 = New Label()
        Me.lblSepMail2 = New Label()
        Me.cboMail3 = New ComboBox()
        Me.cboSeparatorMail2 = New ComboBox()
        Me.chkEmailAtEnd = New CheckBox()
        Me.cboDateFormat = New ComboBox()
        Me.lblDateFormatToUse = New Label()
        Me.il16 = New ImageList(Me.components)
        Me.tpWatermark = New TabPage()
        Me.tpSecurity = New TabPage()
        Me.il17 = New ImageList(Me.components)
        Me.chkAddBookmark = New CheckBox()
        Me.GroupBox4 = New GroupBox()
        Me.chkEmbedAttachmentsInOriginalFormat = New CheckBox()
        Me.cboMail5 = New ComboBox()
        Me.cboSeparatorMail4 = New ComboBox()
        Me.lblMail5 = New Label()
        Me.lblSepMail4 = New Label()
        Me.cboMail4 = New ComboBox()
        Me.cboSeparatorMail3 = New ComboBox()
        Me.lblMail4 = New Label()
        Me.lblSepMail3 = New Label()
        Me.GroupBox11 = New GroupBox()
        Me.GroupBox15 = New GroupBox()
        Me.Label4 = New Label()
        Me.tpBates = New TabPage()
        Me.GroupBox19 = New GroupBox()
        Me.Label40 = New Label()
        Me.optEncryptedPdfPromptPassword = New RadioButton()
        Me.optEncryptedPdfEmbedAsAttachments = New RadioButton()
        Me.optEncryptedPdfIgnore = New RadioButton()
        Me.tpCompression = New TabPage()
        Me.OpenFileDialog1 = New OpenFileDialog()
        Me.GroupBox17 = New GroupBox()
        Me.optRenameExistingFileAsBak = New RadioButton()
        Me.Label36 = New Label()
        Me.optKeepExistingPdf = New RadioButton()
        Me.optOverwritePdf = New RadioButton()
        Me.GroupBox2 = New GroupBox()
        Me.Label6 = New Label()
        Me.Label7 = New Label()
        Me.chkOverwritePageSetup = New CheckBox()
        Me.optOrientationPortrait = New RadioButton()
        Me.PictureBox3 = New PictureBox()
        Me.lblPaperSize = New Label()
        Me.optOrientationLandscape = New RadioButton()
        Me.cboPaperSize = New ComboBox()
        Me.gbExcel = New GroupBox()
        Me.chkExcelCenterVertically = New CheckBox()
        Me.Label5 = New Label()
        Me.chkExcelCenterHorizontally = New CheckBox()
        Me.chkExcelPrintHeadings = New CheckBox()
        Me.chkExcelPrintGridlines = New CheckBox()
        Me.GroupBox1 = New GroupBox()
        Me.Label24 = New Label()
        Me.cboPDFA = New ComboBox()
        Me.Label3 = New Label()
        Me.chkFlattenFormFields = New CheckBox()
        Me.chkAddPagesCountInBookmark = New CheckBox()
        Me.GroupBox3 = New GroupBox()
        Me.chkAddTitleCaption = New CheckBox()
        Me.tbTitleCaption = New TextBox()
        Me.optTitleCaptionHeader = New RadioButton()
        Me.optTitleCaptionFooter = New RadioButton()
        Me.gbPageNumber = New GroupBox()
        Me.optBottomRight = New RadioButton()
        Me.optBottomLeft = New RadioButton()
        Me.optTopLeft = New RadioButton()
        Me.chkAddPageNumber = New CheckBox()
        Me.optTopRight = New RadioButton()
        Me.optBottomCenter = New RadioButton()
        Me.optTopCenter = New RadioButton()
        Me.GroupBox13 = New GroupBox()
        Me.Label22 = New Label()
        Me.lbTemplatesSecurity = New ListBox()
        Me.cbEditSecurity = New Button()
        Me.cbNewSecurity = New Button()
        Me.cbRemoveSecurity = New Button()
        Me.Label13 = New Label()
        Me.cboTemplatesSecurity = New ComboBox()
        Me.GroupBox25 = New GroupBox()
        Me.optEncryptAll = New CheckBox()
        Me.optEncryptContent = New CheckBox()
        Me.optEncryptMetadata = New CheckBox()
        Me.optEncryptEmbeddedFiles = New CheckBox()
        Me.lblEncryptionAlgorithm = New Label()
        Me.GroupBox24 = New GroupBox()
        Me.optRC4_128 = New RadioButton()
        Me.optAES_128 = New RadioButton()
        Me.optRC4_40 = New RadioButton()
        Me.optAES_256 = New RadioButton()
        Me.chkAdvancedEncryptionSettings = New CheckBox()
        Me.GroupBox12 = New GroupBox()
        Me.Label21 = New Label()
        Me.lbTemplatesWatermark = New ListBox()
        Me.cbEditWatermark = New Button()
        Me.cbNewWatermark = New Button()
        Me.cbRemoveWatermark = New Button()
        Me.cboTemplatesWatermark = New ComboBox()
        Me.Label14 = New Label()
        Me.GroupBox14 = New GroupBox()
        Me.Label23 = New Label()
        Me.lbTemplatesBates = New ListBox()
        Me.cbEditBates = New Button()
        Me.cbNewBates = New Button()
        Me.cbDeleteBates = New Button()
        Me.cboTemplatesBates = New ComboBox()
        Me.Label9 = New Label()
        Me.GroupBox22 = New GroupBox()
        Me.Label54 = New Label()
        Me.chkEnableImageDpi = New CheckBox()
        Me.cboImageDPI = New ComboBox()
        Me.Label46 = New Label()
        Me.GroupBox5 = New GroupBox()
        Me.optFileNameTop = New RadioButton()
        Me.optFileNameBottom = New RadioButton()
        Me.chkPrintFileNameInHeader = New CheckBox()
        Me.SuspendLayout()

        ' General
        tpAttachments.Text = "General"
        chkOutputSubFolder.Text = "Save attachments in a subfolder named after the email"
        chkEmailAtEnd.Text = "Put the email after its attachments in merged PDFs"
        chkAddBookmark.Text = "Add bookmarks to merged PDFs"
        chkAddPagesCountInBookmark.Text = "Show the page count in bookmarks"
        chkFlattenFormFields.Text = "Flatten form fields of merged PDFs"
        chkEmbedAttachmentsInOriginalFormat.Text = "Embed attachments that cannot be converted in their original format"
        MakeGroup(GroupBox4, "Unsupported attachments", 560, chkEmbedAttachmentsInOriginalFormat)
        Label40.Text = "Password-protected PDF attachments:"
        optEncryptedPdfPromptPassword.Text = "Merge them (when they open)"
        optEncryptedPdfEmbedAsAttachments.Text = "Embed them as attachments"
        optEncryptedPdfIgnore.Text = "Leave them out"
        MakeGroup(GroupBox19, "Encrypted PDFs", 270, Label40, optEncryptedPdfPromptPassword, optEncryptedPdfEmbedAsAttachments, optEncryptedPdfIgnore)
        Label36.Text = "When the PDF file exists:"
        optOverwritePdf.Text = "Overwrite it"
        optRenameExistingFileAsBak.Text = "Rename the old file (.bak)"
        optKeepExistingPdf.Text = "Keep it, number the new one"
        MakeGroup(GroupBox17, "Existing files", 270, Label36, optOverwritePdf, optRenameExistingFileAsBak, optKeepExistingPdf)
        Label24.Text = "PDF/A conformance:"
        cboPDFA.DropDownStyle = ComboBoxStyle.DropDownList
        MakeGroup(GroupBox1, "PDF/A", 270, Label24, cboPDFA)
        chkEnableImageDpi.Text = "Set the image resolution (DPI):"
        cboImageDPI.DropDownStyle = ComboBoxStyle.DropDownList
        MakeGroup(GroupBox22, "Images", 270, chkEnableImageDpi, cboImageDPI)
        Dim y As Integer = PlaceColumn(tpAttachments, 12, 12, chkOutputSubFolder, chkEmailAtEnd, chkAddBookmark, chkAddPagesCountInBookmark, chkFlattenFormFields, GroupBox4)
        PlaceColumn(tpAttachments, 12, y, GroupBox19, GroupBox1)
        PlaceColumn(tpAttachments, 300, y, GroupBox17, GroupBox22)

        ' Naming
        tpNaming.Text = "File Naming"
        lblForOutlookMailItem.Text = "The PDF file of an email is named from these fields:"
        lblMail1.Text = "Part 1:" : lblMail2.Text = "Part 2:" : lblMail3.Text = "Part 3:" : lblMail4.Text = "Part 4:" : lblMail5.Text = "Part 5:"
        lblSepMail1.Text = "Separator:" : lblSepMail2.Text = "Separator:" : lblSepMail3.Text = "Separator:" : lblSepMail4.Text = "Separator:"
        lblDateFormatToUse.Text = "Date format:"
        For Each c As ComboBox In New ComboBox() {cboMail1, cboMail2, cboMail3, cboMail4, cboMail5, cboSeparatorMail, cboSeparatorMail2, cboSeparatorMail3, cboSeparatorMail4}
            c.DropDownStyle = ComboBoxStyle.DropDownList
            c.Width = 180
        Next
        cboDateFormat.Width = 180
        PlaceColumn(tpNaming, 12, 12, lblForOutlookMailItem)
        PlaceColumn(tpNaming, 12, 44, lblMail1, lblSepMail1, lblMail2, lblSepMail2, lblMail3, lblSepMail3, lblMail4, lblSepMail4, lblMail5, lblDateFormatToUse)
        PlaceColumn(tpNaming, 110, 40, cboMail1, cboSeparatorMail, cboMail2, cboSeparatorMail2, cboMail3, cboSeparatorMail3, cboMail4, cboSeparatorMail4, cboMail5, cboDateFormat)

        ' Watermark and stamps
        tpWatermark.Text = "Watermark"
        Label21.Text = "Watermark templates:"
        lbTemplatesWatermark.Size = New Size(240, 90)
        cbNewWatermark.Text = "New" : cbEditWatermark.Text = "Edit" : cbRemoveWatermark.Text = "Remove"
        Label14.Text = "Default watermark:"
        cboTemplatesWatermark.DropDownStyle = ComboBoxStyle.DropDownList
        cboTemplatesWatermark.Width = 240
        MakeGroup(GroupBox12, "Watermark", 270, Label21, lbTemplatesWatermark, Label14, cboTemplatesWatermark)
        PlaceColumn(GroupBox12, 180, 40, cbNewWatermark, cbEditWatermark, cbRemoveWatermark)
        GroupBox12.Width = 270
        lbTemplatesWatermark.Width = 160
        chkAddPageNumber.Text = "Add page numbers"
        optTopLeft.Text = "Top left" : optTopCenter.Text = "Top center" : optTopRight.Text = "Top right"
        optBottomLeft.Text = "Bottom left" : optBottomCenter.Text = "Bottom center" : optBottomRight.Text = "Bottom right"
        MakeGroup(gbPageNumber, "Page numbers", 270, chkAddPageNumber, optTopLeft, optTopCenter, optTopRight, optBottomLeft, optBottomCenter, optBottomRight)
        chkAddTitleCaption.Text = "Add a caption (from page 2):"
        tbTitleCaption.Width = 240
        optTitleCaptionHeader.Text = "In the header" : optTitleCaptionFooter.Text = "In the footer"
        MakeGroup(GroupBox3, "Caption", 270, chkAddTitleCaption, tbTitleCaption, optTitleCaptionHeader, optTitleCaptionFooter)
        chkPrintFileNameInHeader.Text = "Print the attachment name on its pages"
        optFileNameTop.Text = "At the top" : optFileNameBottom.Text = "At the bottom"
        MakeGroup(GroupBox5, "Attachment name", 270, chkPrintFileNameInHeader, optFileNameTop, optFileNameBottom)
        y = PlaceColumn(tpWatermark, 12, 12, GroupBox12, GroupBox5)
        PlaceColumn(tpWatermark, 300, 12, gbPageNumber, GroupBox3)

        ' Security
        tpSecurity.Text = "Security"
        Label22.Text = "Security templates:"
        lbTemplatesSecurity.Size = New Size(160, 90)
        cbNewSecurity.Text = "New" : cbEditSecurity.Text = "Edit" : cbRemoveSecurity.Text = "Remove"
        Label13.Text = "Default security:"
        cboTemplatesSecurity.DropDownStyle = ComboBoxStyle.DropDownList
        cboTemplatesSecurity.Width = 240
        MakeGroup(GroupBox13, "Passwords and permissions", 270, Label22, lbTemplatesSecurity, Label13, cboTemplatesSecurity)
        PlaceColumn(GroupBox13, 180, 40, cbNewSecurity, cbEditSecurity, cbRemoveSecurity)
        chkAdvancedEncryptionSettings.Text = "Advanced encryption settings"
        optEncryptAll.Text = "Encrypt all" : optEncryptContent.Text = "Content" : optEncryptMetadata.Text = "Metadata" : optEncryptEmbeddedFiles.Text = "Embedded files"
        MakeGroup(GroupBox25, "Encrypt", 270, optEncryptAll, optEncryptContent, optEncryptMetadata, optEncryptEmbeddedFiles)
        lblEncryptionAlgorithm.Text = "Algorithm:"
        optRC4_40.Text = "RC4 40-bit" : optRC4_128.Text = "RC4 128-bit" : optAES_128.Text = "AES 128-bit" : optAES_256.Text = "AES 256-bit"
        MakeGroup(GroupBox24, "Encryption", 270, lblEncryptionAlgorithm, optRC4_40, optRC4_128, optAES_128, optAES_256)
        PlaceColumn(tpSecurity, 12, 12, GroupBox13, chkAdvancedEncryptionSettings)
        PlaceColumn(tpSecurity, 300, 12, GroupBox25, GroupBox24)

        ' Bates
        tpBates.Text = "Bates Numbering"
        Label23.Text = "Bates templates:"
        lbTemplatesBates.Size = New Size(160, 90)
        cbNewBates.Text = "New" : cbEditBates.Text = "Edit" : cbDeleteBates.Text = "Remove"
        Label9.Text = "Default Bates numbering:"
        cboTemplatesBates.DropDownStyle = ComboBoxStyle.DropDownList
        cboTemplatesBates.Width = 240
        MakeGroup(GroupBox14, "Bates numbering", 270, Label23, lbTemplatesBates, Label9, cboTemplatesBates)
        PlaceColumn(GroupBox14, 180, 40, cbNewBates, cbEditBates, cbDeleteBates)
        PlaceColumn(tpBates, 12, 12, GroupBox14)

        ' Page setup
        tpCompression.Text = "Page Setup"
        chkOverwritePageSetup.Text = "Use this page setup for all documents"
        lblPaperSize.Text = "Paper size:"
        cboPaperSize.DropDownStyle = ComboBoxStyle.DropDownList
        Label6.Text = "Orientation:"
        optOrientationPortrait.Text = "Portrait" : optOrientationLandscape.Text = "Landscape"
        MakeGroup(GroupBox2, "Page setup", 300, chkOverwritePageSetup, lblPaperSize, cboPaperSize, Label6, optOrientationPortrait, optOrientationLandscape)
        chkExcelPrintHeadings.Text = "Print row and column headings" : chkExcelPrintGridlines.Text = "Print gridlines"
        chkExcelCenterHorizontally.Text = "Center horizontally" : chkExcelCenterVertically.Text = "Center vertically"
        MakeGroup(gbExcel, "Spreadsheets", 260, chkExcelPrintHeadings, chkExcelPrintGridlines, chkExcelCenterHorizontally, chkExcelCenterVertically)
        PlaceColumn(tpCompression, 12, 12, GroupBox2)
        PlaceColumn(tpCompression, 320, 12, gbExcel)

        tabMain.TabPages.AddRange(New TabPage() {tpAttachments, tpNaming, tpWatermark, tpSecurity, tpBates, tpCompression})
        tabMain.SetBounds(8, 8, 600, 430)
        cmdSave.Text = "Save" : cmdSave.SetBounds(428, 446, 85, 28)
        cmdExit.Text = "Cancel" : cmdExit.SetBounds(520, 446, 85, 28)
        Me.Controls.AddRange(New Control() {tabMain, cmdSave, cmdExit})
        Me.ClientSize = New Size(616, 484)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Settings - " & TOOLBARNAME
        Me.ResumeLayout(False)
    End Sub

End Class
