''' <summary>
''' Options before the checked (or selected) e-mails are converted (fMain.subSaveEmailsToPdfs): the
''' destination folder, one PDF per e-mail or all merged into one named PDF, what happens to the
''' attachments in either case, the watermark, security and Bates templates and the page setup.
''' The templates and page setup go to the selected* globals; the caller reads the rest from the
''' controls after OK.
''' </summary>
Public Class fSaveAsPdfEmails
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblDestination As New Label With {.Text = "Destination folder:", .Location = New Point(12, 15), .AutoSize = True}
    Friend WithEvents tbDestinationFolder As New TextBox With {.Location = New Point(140, 12), .Width = 330}
    Friend WithEvents cmdBrowse As New Button With {.Text = "...", .Location = New Point(476, 11), .Size = New Size(35, 23)}
    Friend WithEvents lblPdf As New Label With {.Text = "PDF output:", .Location = New Point(12, 47), .AutoSize = True}
    Friend WithEvents cmbPDF As New ComboBox With {.Location = New Point(140, 44), .Width = 370, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents gbAttachments As New GroupBox With {.Text = "Attachments (one PDF per email)", .Location = New Point(12, 76), .Size = New Size(498, 150)}
    Friend WithEvents optNone As New RadioButton With {.Text = "Ignore attachments", .Location = New Point(12, 20), .AutoSize = True, .Checked = True}
    Friend WithEvents optAttachmentToPdf As New RadioButton With {.Text = "Convert attachments to PDF files", .Location = New Point(12, 42), .AutoSize = True}
    Friend WithEvents optExtractAttachment As New RadioButton With {.Text = "Extract attachments in original format", .Location = New Point(12, 64), .AutoSize = True}
    Friend WithEvents optEmbedAttachment As New RadioButton With {.Text = "Embed attachments into the email PDF", .Location = New Point(12, 86), .AutoSize = True}
    Friend WithEvents optCombineAttachmentsToOnePdf As New RadioButton With {.Text = "Combine attachments into one PDF", .Location = New Point(12, 108), .AutoSize = True}
    Friend WithEvents optCombineEmailAndAttachmentsToOnePdf As New RadioButton With {.Text = "Combine email and attachments into one PDF", .Location = New Point(250, 20), .AutoSize = True}
    Friend WithEvents gbCombine As New GroupBox With {.Text = "Attachments (all emails in one PDF)", .Location = New Point(12, 76), .Size = New Size(498, 150), .Visible = False}
    Friend WithEvents optCombineNone As New RadioButton With {.Text = "Ignore attachments", .Location = New Point(12, 20), .AutoSize = True, .Checked = True}
    Friend WithEvents optCombineAttachmentToPdf As New RadioButton With {.Text = "Convert attachments and merge them after each email", .Location = New Point(12, 42), .AutoSize = True}
    Friend WithEvents optCombineExtractAttachment As New RadioButton With {.Text = "Extract attachments in original format", .Location = New Point(12, 64), .AutoSize = True}
    Friend WithEvents optCombineEmbedAttachment As New RadioButton With {.Text = "Embed attachments into the PDF", .Location = New Point(12, 86), .AutoSize = True}
    Friend WithEvents lblOnePdfName As New Label With {.Text = "PDF file name:", .Location = New Point(12, 118), .AutoSize = True}
    Friend WithEvents tbOnePdfName As New TextBox With {.Location = New Point(130, 115), .Width = 350}
    Friend WithEvents lblWatermark As New Label With {.Text = "Watermark:", .Location = New Point(12, 239), .AutoSize = True}
    Friend WithEvents cboTemplatesWatermark1 As New ComboBox With {.Location = New Point(140, 236), .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents lblSecurity As New Label With {.Text = "Security:", .Location = New Point(12, 268), .AutoSize = True}
    Friend WithEvents cboTemplatesSecurity1 As New ComboBox With {.Location = New Point(140, 265), .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents lblBates As New Label With {.Text = "Bates numbering:", .Location = New Point(12, 297), .AutoSize = True}
    Friend WithEvents cboTemplatesBates1 As New ComboBox With {.Location = New Point(140, 294), .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents chkOverwritePageSetup As New CheckBox With {.Text = "Page setup:", .Location = New Point(12, 326), .AutoSize = True}
    Friend WithEvents cboPaperSize As New ComboBox With {.Location = New Point(140, 324), .Width = 120, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents optOrientationPortrait As New RadioButton With {.Text = "Portrait", .Location = New Point(275, 325), .AutoSize = True, .Checked = True}
    Friend WithEvents optOrientationLandscape As New RadioButton With {.Text = "Landscape", .Location = New Point(360, 325), .AutoSize = True}
    Friend WithEvents lblWarning As New Label With {.Location = New Point(12, 356), .Size = New Size(498, 18), .ForeColor = Color.DarkRed}
    Friend WithEvents cmdConvert As New Button With {.Text = "Convert", .Location = New Point(340, 380), .Size = New Size(80, 28)}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(430, 380), .Size = New Size(80, 28), .DialogResult = DialogResult.Cancel}
    Friend WithEvents FBD As New FolderBrowserDialog

    ''' <summary>True for the one-e-mail dialog: no destination folder or merging (a save dialog follows).</summary>
    Protected blnSingleEmail As Boolean = False

    Public Sub New()
        Me.Text = "Save Emails As PDF"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(524, 420)
        Me.CancelButton = cmdCancel
        gbAttachments.Controls.AddRange(New Control() {optNone, optAttachmentToPdf, optExtractAttachment, optEmbedAttachment, optCombineAttachmentsToOnePdf, optCombineEmailAndAttachmentsToOnePdf})
        gbCombine.Controls.AddRange(New Control() {optCombineNone, optCombineAttachmentToPdf, optCombineExtractAttachment, optCombineEmbedAttachment, lblOnePdfName, tbOnePdfName})
        Me.Controls.AddRange(New Control() {lblDestination, tbDestinationFolder, cmdBrowse, lblPdf, cmbPDF, gbAttachments, gbCombine, lblWatermark, cboTemplatesWatermark1,
            lblSecurity, cboTemplatesSecurity1, lblBates, cboTemplatesBates1, chkOverwritePageSetup, cboPaperSize, optOrientationPortrait, optOrientationLandscape,
            lblWarning, cmdConvert, cmdCancel})
    End Sub

    Private Sub fSaveAsPdfEmails_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     cmbPDF.Items.AddRange(New Object() {"Convert each email to own PDF file", "Combine all emails to one PDF"})
30:     cmbPDF.SelectedIndex = 0
40:     cboPaperSize.Items.AddRange(New Object() {"Letter", "Legal", "A2", "A3", "A4", "A5", "A6", "B4", "B5", "Tabloid - 11x17"})
50:     cboPaperSize.SelectedIndex = Math.Max(0, Math.Min(9, objGlobalSettings.intPaperSize))
60:     chkOverwritePageSetup.Checked = (objGlobalSettings.intOverwritePageSetup <> 0)
70:     If objGlobalSettings.intPaperOrientation <> 0 Then optOrientationLandscape.Checked = True
80:     objGlobalSettings.Watermarks.ToComboBox(cboTemplatesWatermark1, True)
90:     objGlobalSettings.Securitys.ToComboBox(cboTemplatesSecurity1, True)
100:    objGlobalSettings.Bates.ToComboBox(cboTemplatesBates1, True)
110:    cboTemplatesWatermark1.Text = objGlobalSettings.DefaultTemplateWatermark
120:    cboTemplatesSecurity1.Text = objGlobalSettings.DefaultTemplateSecurity
130:    cboTemplatesBates1.Text = objGlobalSettings.DefaultTemplateBates
140:    tbDestinationFolder.Text = objUISettings.EmailDestinationFolder
150:    tbOnePdfName.Text = "Emails " & Format(Now, "yyyy-MM-dd")
160:    If blnSingleEmail Then
170:        Me.Text = "Save Email As PDF"
180:        For Each c As Control In New Control() {lblDestination, tbDestinationFolder, cmdBrowse, lblPdf, cmbPDF}
190:            c.Visible = False
200:        Next
210:        gbAttachments.Text = "Attachments"
        End If
220:    EnablePageSetup()
230:    Exit Sub
L0:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSaveAsPdfEmails.fSaveAsPdfEmails_Load")
    End Sub

    Private Sub EnablePageSetup()
        cboPaperSize.Enabled = chkOverwritePageSetup.Checked
        optOrientationPortrait.Enabled = chkOverwritePageSetup.Checked
        optOrientationLandscape.Enabled = chkOverwritePageSetup.Checked
    End Sub

    Private Sub chkOverwritePageSetup_CheckedChanged(sender As Object, e As EventArgs) Handles chkOverwritePageSetup.CheckedChanged
        EnablePageSetup()
    End Sub

    ''' <summary>The merge choice shows the merge attachment options and the PDF name.</summary>
    Private Sub cmbPDF_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPDF.SelectedIndexChanged
        gbCombine.Visible = (cmbPDF.SelectedIndex = 1)
        gbAttachments.Visible = Not gbCombine.Visible
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
10:     On Error GoTo L0
20:     If My.Computer.FileSystem.DirectoryExists(tbDestinationFolder.Text) Then FBD.SelectedPath = tbDestinationFolder.Text
30:     FBD.ShowNewFolderButton = True
40:     FBD.Description = "Choose a destination folder from your disk where the PDF files would be saved."
50:     If FBD.ShowDialog = DialogResult.OK Then tbDestinationFolder.Text = FBD.SelectedPath
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSaveAsPdfEmails.cmdBrowse_Click")
    End Sub

    ''' <summary>
    ''' The destination must exist (not asked for one e-mail) and a merged PDF needs a name. The
    ''' template names and page setup are handed to the conversion through the selected* globals.
    ''' </summary>
    Private Sub cmdConvert_Click(sender As Object, e As EventArgs) Handles cmdConvert.Click
10:     On Error GoTo L0
20:     If Not blnSingleEmail Then
30:         If tbDestinationFolder.Text = "" Then
40:             lblWarning.Text = "Destination folder is required"
50:             Exit Sub
            End If
60:         If Not My.Computer.FileSystem.DirectoryExists(tbDestinationFolder.Text) Then
70:             lblWarning.Text = "Destination folder does not exists!"
80:             Exit Sub
            End If
90:         If cmbPDF.SelectedIndex = 1 And Trim(GetValidWindowsFileName(tbOnePdfName.Text)) = "" Then
100:            lblWarning.Text = "Enter the name of the PDF file."
110:            Exit Sub
            End If
120:        tbOnePdfName.Text = Trim(GetValidWindowsFileName(tbOnePdfName.Text))
130:        objUISettings.EmailDestinationFolder = tbDestinationFolder.Text
140:        objUISettings.SaveUICommon()
        End If
150:    selectedOverwritePageSetup = IIf(chkOverwritePageSetup.Checked, enmOverwritePageSetup.Overwrite, enmOverwritePageSetup.DoNotOverwrite)
160:    selectedPaperSize = cboPaperSize.SelectedIndex
170:    selectedPaperOrientation = IIf(optOrientationLandscape.Checked, ePaperOrientation.Landscape, ePaperOrientation.Portrait)
180:    selectedWatermark = cboTemplatesWatermark1.Text
190:    selectedSecurity = cboTemplatesSecurity1.Text
200:    selectedBates = cboTemplatesBates1.Text
210:    Me.DialogResult = DialogResult.OK
220:    Me.Hide()
230:    Exit Sub
L0:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSaveAsPdfEmails.cmdConvert_Click")
    End Sub

End Class
