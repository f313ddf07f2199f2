' Presents the application's global settings in a tabbed dialog and writes the user's edits back
' to them. The load handler copies each value from objGlobalSettings into checkboxes, option
' buttons and combo boxes, and cmdSave_Click reads the same controls back in the same encodings,
' then persists them with WriteSettings. Several enablement handlers are called directly during
' load, so dependent controls match the loaded values before the form is shown. The template lists
' (watermark, security, Bates) are filled by LoadTemplatesToComboBox. The watermark buttons open
' frmWatermark or delete a template, then refill those lists, keeping the current combo choices by
' first copying them into the global defaults.
Partial Public Class fSettings
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Integer flags become checkbox states by testing for nonzero, so both 1 and the -1 written by
    ''' cmdSave_Click load as checked. Several combo boxes are filled here and then positioned by a
    ''' stored index, so the order of their Items.Add calls is part of the saved format: inserting
    ''' or reordering an entry shifts what every saved index means. For example, intPaperSize = 4
    ''' selects "A4" because it is the fifth entry added. Calling the CheckedChanged handlers with
    ''' Nothing applies their enable/disable logic to the freshly loaded states.
    ''' </summary>
    Private Sub fSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
10:     On Error GoTo L0
20:     chkOutputSubFolder.Checked = (objGlobalSettings.intOutputToSubFolder <> 0)
30:     chkEmailAtEnd.Checked = (objGlobalSettings.intEmailAtEnd <> 0)
40:     chkAddBookmark.Checked = (objGlobalSettings.intAddBookmark <> 0)
50:     chkAddPagesCountInBookmark.Checked = (objGlobalSettings.intAddPagesCountInBookmark <> 0)
60:     chkFlattenFormFields.Checked = (objGlobalSettings.FlattenFormFields <> 0)
70:     chkEmbedAttachmentsInOriginalFormat.Checked = (objGlobalSettings.intEmbedUnsupportedAttachmentsInOriginalFormat <> 0)
80:     If (objGlobalSettings.intOverwritePdfOutput = 0) Then
90:         optOverwritePdf.Checked = True
100:    Else
            ' Stored overwrite mode is 0 for overwrite and 1 for renaming the existing file as a
            ' backup, and any other value falls through to keeping the existing PDF; cmdSave_Click
            ' writes 2 for that last case.
            If (objGlobalSettings.intOverwritePdfOutput = 1) Then
110:            optRenameExistingFileAsBak.Checked = True
120:        Else
130:            optKeepExistingPdf.Checked = True
140:        End If
        End If
150:    chkExcelPrintHeadings.Checked = (objGlobalSettings.intExcelPrintHeadings <> 0)
160:    chkExcelPrintGridlines.Checked = (objGlobalSettings.intExcelPrintGridlines <> 0)
170:    chkExcelCenterHorizontally.Checked = (objGlobalSettings.intExcelCenterHorizontally <> 0)
180:    chkExcelCenterVertically.Checked = (objGlobalSettings.intExcelCenterVertically <> 0)

190:    chkOverwritePageSetup.Checked = (objGlobalSettings.intOverwritePageSetup <> 0)
200:    With cboPaperSize
210:        .Items.Clear()
220:        .Items.Add("Letter")
230:        .Items.Add("Legal")
240:        .Items.Add("A2")
250:        .Items.Add("A3")
260:        .Items.Add("A4")
270:        .Items.Add("A5")
280:        .Items.Add("A6")
290:        .Items.Add("B4")
300:        .Items.Add("B5")
310:        .Items.Add("Tabloid - 11x17")
320:        .Items.Add("")
330:    End With
340:    cboPaperSize.SelectedIndex = objGlobalSettings.intPaperSize
350:    If (objGlobalSettings.intPaperOrientation = 0) Then
360:        optOrientationPortrait.Checked = True
370:    Else
380:        optOrientationLandscape.Checked = True
390:    End If
400:    cboPaperSize.Enabled = chkOverwritePageSetup.Checked
410:    optOrientationPortrait.Enabled = chkOverwritePageSetup.Checked
420:    optOrientationLandscape.Enabled = chkOverwritePageSetup.Checked

430:    chkAddPageNumber.Checked = (objGlobalSettings.intAddPageNumber <> 0)
440:    Select Case objGlobalSettings.intPageNumberLocation
            ' Page number position is encoded 0 to 5, top row left to right and then bottom row; a
            ' value outside that range matches no case and leaves the option buttons as the
            ' designer set them.
            Case 0
450:            optTopLeft.Checked = True
460:        Case 1
470:            optTopCenter.Checked = True
480:        Case 2
490:            optTopRight.Checked = True
500:        Case 3
510:            optBottomLeft.Checked = True
520:        Case 4
530:            optBottomCenter.Checked = True
540:        Case 5
550:            optBottomRight.Checked = True
560:    End Select

570:    chkAddTitleCaption.Checked = (objGlobalSettings.intAddTitleCaption <> 0)
580:    tbTitleCaption.Text = objGlobalSettings.strTitleCaption
590:    If (objGlobalSettings.intTitleCaptionLocation = 0) Then
600:        optTitleCaptionHeader.Checked = True
610:    Else
620:        optTitleCaptionFooter.Checked = True
630:    End If
640:    chkAddPageNumber_CheckedChanged(Nothing, Nothing)

650:    chkPrintFileNameInHeader.Checked = (objGlobalSettings.intPrintFileNameInHeader <> 0)
660:    If (objGlobalSettings.intPrintFileNameLocation = 0) Then
670:        optFileNameTop.Checked = True
680:    Else
690:        optFileNameBottom.Checked = True
700:    End If
710:    chkAddTitleCaption_CheckedChanged(Nothing, Nothing)
720:    chkPrintFileNameInHeader_CheckedChanged(Nothing, Nothing)

730:    With cboPDFA
740:        .Items.Add("None")
750:        .Items.Add("PDF/A-1a")
760:        .Items.Add("PDF/A-2a")
770:        .Items.Add("PDF/A-3a")
780:        .Items.Add("PDF/A-1b")
790:        .Items.Add("PDF/A-2b")
800:        .Items.Add("PDF/A-3b")
810:        .Items.Add("PDF/A-2u")
820:        .Items.Add("PDF/A-3u")
830:    End With
840:    cboPDFA.SelectedIndex = objGlobalSettings.intPdfConformanceLevel

850:    mDeriveNameFromOutlookItem.LoadComboMailFields(cboMail1)
860:    mDeriveNameFromOutlookItem.LoadComboMailFields(cboMail2)
870:    mDeriveNameFromOutlookItem.LoadComboMailFields(cboMail3)
880:    mDeriveNameFromOutlookItem.LoadComboMailFields(cboMail4)
890:    mDeriveNameFromOutlookItem.LoadComboMailFields(cboMail5)
900:    mDeriveNameFromOutlookItem.LoadComboSeparator(cboSeparatorMail)
910:    mDeriveNameFromOutlookItem.LoadComboSeparator(cboSeparatorMail2)
920:    mDeriveNameFromOutlookItem.LoadComboSeparator(cboSeparatorMail3)
930:    mDeriveNameFromOutlookItem.LoadComboSeparator(cboSeparatorMail4)

940:    cboMail1.SelectedItem = objGlobalSettings.strDefaultNameMail1
950:    cboMail2.SelectedItem = objGlobalSettings.strDefaultNameMail2
960:    cboMail3.SelectedItem = objGlobalSettings.strDefaultNameMail3
970:    cboMail4.SelectedItem = objGlobalSettings.strDefaultNameMail4
980:    cboMail5.SelectedItem = objGlobalSettings.strDefaultNameMail5
990:    cboSeparatorMail.SelectedItem = objGlobalSettings.strDefaultNameSeparatorMail
1000:   cboSeparatorMail2.SelectedItem = objGlobalSettings.strDefaultNameSeparatorMail2
1010:   cboSeparatorMail3.SelectedItem = objGlobalSettings.strDefaultNameSeparatorMail3
1020:   cboSeparatorMail4.SelectedItem = objGlobalSettings.strDefaultNameSeparatorMail4

1030:   With cboDateFormat
1040:       .Items.Add("")
1050:       .Items.Add("yyyyMMdd.HHmmss")
1060:       .Items.Add("yyyyMMdd_HHmmss")
1070:       .Items.Add("yyyyMMdd-HHmmss")

1080:       .Items.Add("yyyy.MM.dd.HH.mm.ss")
1090:       .Items.Add("yyyy_MM_dd_HH_mm_ss")
1100:       .Items.Add("yyyy-MM-dd-HH-mm-ss")

1110:       .Items.Add("MM.dd.yyyy.HH.mm.ss")
1120:       .Items.Add("MM_dd_yyyy_HH_mm_ss")
1130:       .Items.Add("MM-dd-yyyy-HH-mm-ss")

1140:       .Items.Add("dd.MM.yyyy.HH.mm.ss")
1150:       .Items.Add("dd_MM_yyyy_HH_mm_ss")
1160:       .Items.Add("dd-MM-yyyy-HH-mm-ss")

1170:       .Items.Add("yyyyMMdd")
1180:       .Items.Add("yyyy.MM.dd")
1190:       .Items.Add("yyyy_MM_dd")
1200:       .Items.Add("yyyy-MM-dd")

1210:       .Items.Add("MM.dd.yyyy")
1220:       .Items.Add("MM_dd_yyyy")
1230:       .Items.Add("MM-dd-yyyy")

1240:       .Items.Add("dd.MM.yyyy")
1250:       .Items.Add("dd_MM_yyyy")
1260:       .Items.Add("dd-MM-yyyy")

1270:       .Items.Add("yyyyMMddHHmm")
1280:   End With
1290:   On Error Resume Next
1300:   cboDateFormat.SelectedItem = objGlobalSettings.DateFormatToUse
1310:   Err.Clear()
1320:   On Error GoTo L0

1330:   If (objGlobalSettings.intEncryptedPdfPolicy = 0) Then
1340:       optEncryptedPdfPromptPassword.Checked = True
1350:   Else
            ' Encrypted-PDF policy uses 0 for prompting for a password and 1 for embedding as
            ' attachments; every other value selects ignore, matching the 2 that cmdSave_Click
            ' stores.
            If (objGlobalSettings.intEncryptedPdfPolicy = 1) Then
1360:           optEncryptedPdfEmbedAsAttachments.Checked = True
1370:       Else
1380:           optEncryptedPdfIgnore.Checked = True
1390:       End If
        End If

1400:   LoadTemplatesToComboBox()
1410:   chkAdvancedEncryptionSettings.Checked = (objGlobalSettings.intApplyAdvancedEncryptionSettings <> 0)
1420:   Select Case objGlobalSettings.intEncryptionAlgorithm
            ' Algorithm codes are 0 for RC4 40-bit, 1 for RC4 128-bit, 2 for AES 128-bit and 3 for
            ' AES 256-bit; any unrecognised value falls back to AES 128-bit so that one algorithm
            ' option is always selected.
            Case 0
1430:           optRC4_40.Checked = True
1440:       Case 1
1450:           optRC4_128.Checked = True
1460:       Case 2
1470:           optAES_128.Checked = True
1480:       Case 3
1490:           optAES_256.Checked = True
1500:       Case Else
1510:           optAES_128.Checked = True
1520:   End Select
1530:   optEncryptAll.Checked = (objGlobalSettings.intEncryptAll <> 0)
1540:   optEncryptContent.Checked = (objGlobalSettings.intEncryptContent <> 0)
1550:   optEncryptMetadata.Checked = (objGlobalSettings.intEncryptMetadata <> 0)
1560:   optEncryptEmbeddedFiles.Checked = (objGlobalSettings.intEncryptEmbeddedFiles <> 0)
1570:   chkAdvancedEncryptionSettings_CheckedChanged(Nothing, Nothing)


1580:   With cboImageDPI
1590:       .Items.Add("96 dpi (Good quality for smaller file sizes)")
1600:       .Items.Add("150 dpi (Good quality for web pages and projectors)")
1610:       .Items.Add("220 dpi (Good quality for most printers and displays)")
1620:       .Items.Add("330 dpi (Good quality for HD displays)")
1630:   End With
1640:   chkEnableImageDpi.Checked = (objGlobalSettings.intEnableImageDpi <> 0)
1650:   cboImageDPI.SelectedIndex = objGlobalSettings.intImageDPI
1660:   cboImageDPI.Enabled = chkEnableImageDpi.Checked

1670:   tabMain.SelectedIndex = intTab
1680:   Exit Sub
' Any untrapped error jumps here and is reported to the shared handler with its description,
' number, Erl() and a location string; the rest of the load is skipped, so controls after the
' failing step keep their designer defaults.
L0:
1690:   Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.Form_Load")
    End Sub


    ''' <summary>
    ''' CInt on a Boolean gives -1 for True and 0 for False, so saved flags are -1 or 0, and the
    ''' load routine's nonzero test reads them back correctly. Every value is written into
    ''' objGlobalSettings before WriteSettings runs. If a step fails, control goes to the error
    ''' handler: earlier assignments remain changed in memory, nothing is persisted, and the form
    ''' stays open.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
20:     objGlobalSettings.intOutputToSubFolder = CInt(chkOutputSubFolder.Checked)
30:     objGlobalSettings.intEmailAtEnd = CInt(chkEmailAtEnd.Checked)
40:     objGlobalSettings.intAddBookmark = CInt(chkAddBookmark.Checked)
50:     objGlobalSettings.intAddPagesCountInBookmark = CInt(chkAddPagesCountInBookmark.Checked)
60:     objGlobalSettings.FlattenFormFields = CInt(chkFlattenFormFields.Checked)
70:     objGlobalSettings.intEmbedUnsupportedAttachmentsInOriginalFormat = CInt(chkEmbedAttachmentsInOriginalFormat.Checked)
80:     If (optEncryptedPdfPromptPassword.Checked) Then
90:         objGlobalSettings.intEncryptedPdfPolicy = 0
100:    Else
            ' Ignore is stored as 2, and the load routine treats any value other than 0 or 1 as
            ' ignore.
            If (optEncryptedPdfEmbedAsAttachments.Checked) Then
110:            objGlobalSettings.intEncryptedPdfPolicy = 1
120:        Else
130:            objGlobalSettings.intEncryptedPdfPolicy = 2
140:        End If
        End If

150:    objGlobalSettings.intExcelPrintHeadings = CInt(chkExcelPrintHeadings.Checked)
160:    objGlobalSettings.intExcelPrintGridlines = CInt(chkExcelPrintGridlines.Checked)
170:    objGlobalSettings.intExcelCenterHorizontally = CInt(chkExcelCenterHorizontally.Checked)
180:    objGlobalSettings.intExcelCenterVertically = CInt(chkExcelCenterVertically.Checked)

190:    objGlobalSettings.intOverwritePageSetup = CInt(chkOverwritePageSetup.Checked)
200:    objGlobalSettings.intPaperSize = cboPaperSize.SelectedIndex
210:    If (optOrientationPortrait.Checked) Then
220:        objGlobalSettings.intPaperOrientation = 0
230:    Else
240:        objGlobalSettings.intPaperOrientation = 1
250:    End If

270:    Dim intPageNumberLocation As Integer = 0
280:    If (optTopLeft.Checked) Then
290:        intPageNumberLocation = 0
300:    Else
            ' The checks run in the same order as the load routine's codes; if no position option
            ' is checked, the local variable keeps its initial 0, so top-left is saved.
            If (optTopCenter.Checked) Then
310:            intPageNumberLocation = 1
320:        Else
                If (optTopRight.Checked) Then
330:                intPageNumberLocation = 2
340:            Else
                    If (optBottomLeft.Checked) Then
350:                    intPageNumberLocation = 3
360:                Else
                        If (optBottomCenter.Checked) Then
370:                        intPageNumberLocation = 4
380:                    Else
                            If (optBottomRight.Checked) Then
390:                            intPageNumberLocation = 5
400:                        End If
                        End If
                    End If
                End If
            End If
        End If
410:    objGlobalSettings.intPageNumberLocation = intPageNumberLocation
260:    objGlobalSettings.intAddPageNumber = CInt(chkAddPageNumber.Checked)

420:    objGlobalSettings.intAddTitleCaption = CInt(chkAddTitleCaption.Checked)
430:    If (optTitleCaptionHeader.Checked) Then
440:        objGlobalSettings.intTitleCaptionLocation = 0
450:    Else
460:        objGlobalSettings.intTitleCaptionLocation = 1
470:    End If
480:    objGlobalSettings.strTitleCaption = tbTitleCaption.Text

490:    objGlobalSettings.intPrintFileNameInHeader = CInt(chkPrintFileNameInHeader.Checked)
500:    If (optFileNameTop.Checked) Then
510:        objGlobalSettings.intPrintFileNameLocation = 0
520:    Else
530:        objGlobalSettings.intPrintFileNameLocation = 1
540:    End If

550:    objGlobalSettings.intPdfConformanceLevel = cboPDFA.SelectedIndex
560:    objGlobalSettings.strDefaultNameMail1 = cboMail1.SelectedItem
570:    objGlobalSettings.strDefaultNameMail2 = cboMail2.SelectedItem
580:    objGlobalSettings.strDefaultNameMail3 = cboMail3.SelectedItem
590:    objGlobalSettings.strDefaultNameMail4 = cboMail4.SelectedItem
600:    objGlobalSettings.strDefaultNameMail5 = cboMail5.SelectedItem
610:    objGlobalSettings.strDefaultNameSeparatorMail = cboSeparatorMail.SelectedItem
620:    objGlobalSettings.strDefaultNameSeparatorMail2 = cboSeparatorMail2.SelectedItem
630:    objGlobalSettings.strDefaultNameSeparatorMail3 = cboSeparatorMail3.SelectedItem
640:    objGlobalSettings.strDefaultNameSeparatorMail4 = cboSeparatorMail4.SelectedItem
650:    objGlobalSettings.DateFormatToUse = cboDateFormat.SelectedItem

660:    If (optOverwritePdf.Checked) Then
670:        objGlobalSettings.intOverwritePdfOutput = 0
680:    Else
            ' Unlike the page-number chain, there is no default here: if none of the three options
            ' is checked, intOverwritePdfOutput keeps whatever value it already held.
            If (optRenameExistingFileAsBak.Checked) Then
690:            objGlobalSettings.intOverwritePdfOutput = 1
700:        Else
                If (optKeepExistingPdf.Checked) Then
710:                objGlobalSettings.intOverwritePdfOutput = 2
720:            End If
            End If
        End If

750:    objGlobalSettings.DefaultTemplateWatermark = cboTemplatesWatermark.Text
760:    objGlobalSettings.DefaultTemplateSecurity = cboTemplatesSecurity.Text
770:    objGlobalSettings.intApplyAdvancedEncryptionSettings = CInt(chkAdvancedEncryptionSettings.Checked)
780:    objGlobalSettings.intEncryptAll = CInt(optEncryptAll.Checked)
790:    objGlobalSettings.intEncryptContent = CInt(optEncryptContent.Checked)
800:    objGlobalSettings.intEncryptMetadata = CInt(optEncryptMetadata.Checked)
810:    objGlobalSettings.intEncryptEmbeddedFiles = CInt(optEncryptEmbeddedFiles.Checked)
820:    If (optRC4_40.Checked) Then
830:        objGlobalSettings.intEncryptionAlgorithm = 0
840:    Else
            ' If no algorithm option is checked, intEncryptionAlgorithm is left unchanged rather
            ' than reset.
            If (optRC4_128.Checked) Then
850:            objGlobalSettings.intEncryptionAlgorithm = 1
860:        Else
                If (optAES_128.Checked) Then
870:                objGlobalSettings.intEncryptionAlgorithm = 2
880:            Else
                    If (optAES_256.Checked) Then
890:                    objGlobalSettings.intEncryptionAlgorithm = 3
900:                End If
                End If
            End If
        End If
910:    objGlobalSettings.DefaultTemplateBates = cboTemplatesBates.Text
920:    objGlobalSettings.intImageDPI = cboImageDPI.SelectedIndex
930:    objGlobalSettings.intEnableImageDpi = CInt(chkEnableImageDpi.Checked)

940:    Call objGlobalSettings.WriteSettings()
950:    Me.Close()
960:    Exit Sub
' Reached on any untrapped error during saving; because WriteSettings and Close come last, they
' are skipped and the dialog remains open.
L0:
970:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cmdSave_Click")
    End Sub

    ''' <summary>
    ''' Ties the enabled state of the orientation options and the paper-size list to the override
    ''' checkbox. The load routine sets the checkbox and also applies the same enablement itself, so
    ''' both paths end in the same state.
    ''' </summary>
    Private Sub chkOverwritePageSetup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOverwritePageSetup.CheckedChanged
        On Error GoTo L0
1150:   optOrientationPortrait.Enabled = chkOverwritePageSetup.Checked
1160:   optOrientationLandscape.Enabled = chkOverwritePageSetup.Checked
1170:   cboPaperSize.Enabled = chkOverwritePageSetup.Checked
130:    Exit Sub
L0:
140:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.chkOverwritePageSetup_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Closes without copying control values back. Template deletions, and default-template names
    ''' already captured by a list reload, were applied earlier, so they are not undone here.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' When blnReload is True, the current combo texts are first copied into the global
    ''' default-template names. Without that step, refilling the combos would lose the user's
    ''' unsaved choices. Each template collection then fills both its list box and its combo box,
    ''' after which the stored default names are put back as combo text.
    ''' </summary>
    Private Sub LoadTemplatesToComboBox(Optional blnReload As Boolean = False)
10:     On Error GoTo L0
20:     If blnReload Then
30:         RememberChosenTemplateComboBoxesValues()
40:     End If
41:     objGlobalSettings.Watermarks.ToListBox(lbTemplatesWatermark)
42:     objGlobalSettings.Watermarks.ToComboBox(cboTemplatesWatermark, True)
43:     objGlobalSettings.Securitys.ToListBox(lbTemplatesSecurity)
44:     objGlobalSettings.Securitys.ToComboBox(cboTemplatesSecurity, True)
45:     objGlobalSettings.Bates.ToListBox(lbTemplatesBates)
46:     objGlobalSettings.Bates.ToComboBox(cboTemplatesBates, True)
        ' Errors while restoring the combo texts are ignored and cleared, and blank or
        ' whitespace-only default names are skipped so the combos keep what the fill calls left in
        ' them.
        On Error Resume Next
520:    If (Trim(objGlobalSettings.DefaultTemplateWatermark) <> "") Then
530:        cboTemplatesWatermark.Text = objGlobalSettings.DefaultTemplateWatermark
540:    End If
550:    If (Trim(objGlobalSettings.DefaultTemplateSecurity) <> "") Then
560:        cboTemplatesSecurity.Text = objGlobalSettings.DefaultTemplateSecurity
570:    End If
5501:   If (Trim(objGlobalSettings.DefaultTemplateBates) <> "") Then
5601:       cboTemplatesBates.Text = objGlobalSettings.DefaultTemplateBates
5701:   End If

760:    Err.Clear()
770:    Exit Sub
' Errors raised while filling the lists, before error suppression starts, are passed to the shared
' handler.
L0:
780:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSettings.LoadTemplatesToComboBox")
    End Sub

    ''' <summary>
    ''' Copies the three template combo texts into objGlobalSettings in memory only; nothing is
    ''' written to storage here, so the values persist only if cmdSave_Click later calls
    ''' WriteSettings.
    ''' </summary>
    Private Sub RememberChosenTemplateComboBoxesValues()
10:     On Error GoTo L0
30:     objGlobalSettings.DefaultTemplateWatermark = cboTemplatesWatermark.Text
40:     objGlobalSettings.DefaultTemplateSecurity = cboTemplatesSecurity.Text
        objGlobalSettings.DefaultTemplateBates = cboTemplatesBates.Text
140:    Exit Sub
L0:
150:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.RememberChosenTemplateComboBoxesValues")
    End Sub

    ''' <summary>
    ''' Edits the template selected in the watermark list box. With no selection, SelectedItem is
    ''' Nothing, and Nothing compares equal to "" in Visual Basic, so the condition fails and no
    ''' dialog opens. The editor runs modally in settings mode. Its result triggers nothing here, so
    ''' the lists are not refilled after an edit.
    ''' </summary>
    Private Sub cbEditWatermark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbEditWatermark.Click
10:     On Error GoTo L0
20:     Dim strChosenTemplateToEdit As String = ""
30:     strChosenTemplateToEdit = lbTemplatesWatermark.SelectedItem
50:     If strChosenTemplateToEdit <> "" Then
60:         Dim objWatermarkForm As New frmWatermark
70:         objWatermarkForm.TemplateNameToEdit = strChosenTemplateToEdit
80:         objWatermarkForm.blnSettingsMode = True
90:         Select Case objWatermarkForm.ShowDialog()
                ' The OK case is empty, so accepting and cancelling the editor are handled
                ' identically.
                Case Windows.Forms.DialogResult.OK
100:        End Select
110:        On Error Resume Next
120:        objWatermarkForm.Close()
130:        objWatermarkForm = Nothing
140:        Err.Clear()
150:    End If
160:    Exit Sub
' Errors before or while the dialog is shown are reported here; errors while closing and releasing
' the dialog are suppressed just before.
L0:
170:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbEditWatermark_Click")
    End Sub

    ''' <summary>
    ''' Opens the watermark editor with an empty template name, for creating a template, in settings
    ''' mode. Only an OK result refills the lists.
    ''' </summary>
    Private Sub cbNewWatermark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbNewWatermark.Click
10:     On Error GoTo L0
20:     Dim objWatermarkForm As New frmWatermark
30:     objWatermarkForm.TemplateNameToEdit = ""
40:     objWatermarkForm.blnSettingsMode = True
50:     Select Case objWatermarkForm.ShowDialog()
            ' Reloads with blnReload True so the user's current template choices survive the
            ' refill and the new template appears in the lists.
            Case Windows.Forms.DialogResult.OK
60:             Call LoadTemplatesToComboBox(True)
70:     End Select
80:     On Error Resume Next
90:     objWatermarkForm.Close()
100:    objWatermarkForm = Nothing
110:    Err.Clear()
120:    Exit Sub
' Only errors before error suppression is switched on reach this report; failures in closing the
' dialog are cleared silently.
L0:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbNewWatermark_Click")
    End Sub

    ''' <summary>
    ''' Deletes the template selected in the watermark list box from the Watermarks dictionary and
    ''' immediately saves the watermark templates, so the removal is stored even if the dialog is
    ''' later closed with Exit. A name missing from the dictionary skips removal and saving, but the
    ''' lists are still refilled; an empty selection does nothing.
    ''' </summary>
    Private Sub cbRemoveWatermark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRemoveWatermark.Click
10:     On Error GoTo L0
20:     Dim strChosenTemplateToEdit As String = ""
30:
40:     strChosenTemplateToEdit = lbTemplatesWatermark.SelectedItem
50:     If strChosenTemplateToEdit <> "" Then
60:
70:         If objGlobalSettings.Watermarks.dicList.ContainsKey(strChosenTemplateToEdit) Then
80:             objGlobalSettings.Watermarks.dicList.Remove(strChosenTemplateToEdit)
81:             objGlobalSettings.SaveWatermarkTemplates()
90:         End If
100:        Call LoadTemplatesToComboBox(True)
110:    End If
120:    Exit Sub
' Errors from removal, saving or refilling are reported with this method's location string.
L0:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbRemoveWatermark_Click")
    End Sub

End Class
