''' <summary>
''' Dialog that gathers PDF export options: the destination folder, an optional page-size and
''' orientation override, watermark, security and Bates template names, a conversion mode (one PDF
''' per email, per folder or per account) and how attachments are handled in that mode. On load it
''' fills its controls from objUISettings and objGlobalSettings. On Convert it validates the folder,
''' copies the choices into the shared selected* variables and objUISettings, saves them with
''' SaveUICommon and closes with DialogResult.OK for the caller to act on. Each customize button
''' opens settings and then reloads the template lists. Failures go to subGlobalErrorHandler with
''' the form and method name.
''' </summary>
Public Class fSaveAsPdfImap

    ''' <summary>
    ''' Prefills the folder browser with the current path only when that folder exists; if the user
    ''' cancels, the text box keeps its old value.
    ''' </summary>
    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
10:     On Error GoTo L0
20:     If My.Computer.FileSystem.DirectoryExists(tbDestinationFolder.Text) Then
30:         FBD.SelectedPath = tbDestinationFolder.Text
40:
        End If
50:     FBD.ShowNewFolderButton = True
        FBD.Description = "Choose a destination folder from your disk where the PDF files would be saved."
60:     If FBD.ShowDialog = DialogResult.OK Then
70:         tbDestinationFolder.Text = FBD.SelectedPath
80:
        End If
90:     Exit Sub
' Error target for On Error GoTo; Erl reports the numeric label of the failing statement, which is
' why statements carry labels, so keep them numbered when editing.
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSaveAsPdfImap.cmdBrowse_Click")
    End Sub

    ''' <summary>
    ''' Runs LoadTemplatesToComboBox so every list is populated and saved choices are restored
    ''' before the user sees the form.
    ''' </summary>
    Private Sub fSaveAsPdf_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadTemplatesToComboBox()

    End Sub
    ''' <summary>
    ''' Each validation failure only writes lblWarning and returns, so DialogResult stays unset and
    ''' the dialog stays open for correction.
    ''' </summary>
    Private Sub cmdConvert_Click(sender As Object, e As EventArgs) Handles cmdConvert.Click
10:     On Error GoTo L0
20:     If tbDestinationFolder.Text = "" Then
            lblWarning.Text = "Destination folder is required"
            Exit Sub
        End If
30:     If My.Computer.FileSystem.DirectoryExists(tbDestinationFolder.Text) = False Then
40:         lblWarning.Text = "Destination folder does not exists!"
50:         Exit Sub
        End If

        ' Page-setup values are copied only when the override box is checked; otherwise
        ' selectedPaperSize and selectedPaperOrientation keep whatever they held before.
        selectedOverwritePageSetup = chkOverwritePageSetup.Checked
70:     If selectedOverwritePageSetup Then
            ' Stores the list index, not the name: with the list built in subloadOtherOptions,
            ' "A4" is index 4 and the trailing blank entry is index 10.
            selectedPaperSize = cboPaperSize.SelectedIndex
80:         If optOrientationPortrait.Checked Then
                ' Orientation code 0 means portrait and 1 landscape, the same encoding
                ' subloadOtherOptions reads back from intPaperOrientation.
                selectedPaperOrientation = 0
90:
            Else
                selectedPaperOrientation = 1
100:
            End If
110:
        End If

        ' Template choices are passed on by the text shown in each combo rather than by list
        ' index.
        selectedWatermark = cboTemplatesWatermark1.Text
        selectedSecurity = cboTemplatesSecurity1.Text
        selectedBates = cboTemplatesBates1.Text

200:    Dim intOption As Integer = 0

210:    objUISettings.PstPdfType = cmbPDF.SelectedIndex
220:    If optNone.Checked Then
230:        intOption = 0
240:
        Else
            ' Email-mode attachment codes follow the buttons in order: none 0, convert to PDF 1,
            ' extract 2, embed 3, combine attachments 4, combine email and attachments 5.
            ' LoadTemplatesToComboBox maps the same codes back to these buttons, so change both
            ' together.
            If optAttachmentToPdf.Checked Then
250:            intOption = 1
260:
            Else
                If optExtractAttachment.Checked Then
270:                intOption = 2
280:
                Else
                    If optEmbedAttachment.Checked Then
290:                    intOption = 3
300:
                    Else
                        If optCombineAttachmentsToOnePdf.Checked Then
310:                        intOption = 4
320:
                        Else
                            If optCombineEmailAndAttachmentsToOnePdf.Checked Then
330:                            intOption = 5
340:
                            End If
                        End If
                    End If
                End If
            End If
        End If

350:    objUISettings.PstAttachmentOptionsEmail = intOption

360:    If optCombineFolderNone.Checked Then
370:        intOption = 0
380:
        Else
            ' Per-folder codes 0 to 3 mean none, convert, extract and embed, like the first four
            ' email codes, and are restored by the matching Select Case on load.
            If optCombineFolderAttachmentToPdf.Checked Then
390:            intOption = 1
400:
            Else
                If optCombineFolderExtractAttachment.Checked Then
410:                intOption = 2
420:
                Else
                    If optCombineFolderEmbedAttachment.Checked Then
430:                    intOption = 3
440:
                    End If
                End If
            End If
        End If

450:    objUISettings.PstAttachmentOptionsFolder = intOption

460:    If optCombinePstNone.Checked Then
470:        intOption = 0
480:
        Else
            ' Per-account codes use the same 0 to 3 meaning and are stored in
            ' PstAttachmentOptionsPST.
            If optCombinePstAttachmentToPdf.Checked Then
490:            intOption = 1
500:
            Else
                If optCombinePstExtractAttachment.Checked Then
510:                intOption = 2
520:
                Else
                    If optCombinePstEmbedAttachment.Checked Then
530:                    intOption = 3
540:
                    End If
                End If
            End If
        End If

550:    objUISettings.PstAttachmentOptionsPST = intOption

560:    objUISettings.PstDestinationFolder = tbDestinationFolder.Text
570:    objUISettings.SaveUICommon()

580:    Me.DialogResult = DialogResult.OK

590:    Me.Hide()
600:    Exit Sub
L0:
610:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSaveAsPdfImap.cmdConvert_Click")
    End Sub
    ''' <summary>
    ''' Calls subloadOtherOptions for page setup and templates, then restores the folder, mode and
    ''' attachment choices from objUISettings. Setting cmbPDF.SelectedIndex raises
    ''' SelectedIndexChanged, which shows the options group for that mode.
    ''' </summary>
    Private Sub LoadTemplatesToComboBox()
10:     On Error GoTo L0

20:     subloadOtherOptions()

30:     tbDestinationFolder.Text = objUISettings.PstDestinationFolder

40:     With cmbPDF
50:         .Items.Add("Convert each email to own PDF file")
60:         .Items.Add("Combine emails of each folder to one PDF")
70:         .Items.Add("Combine emails of each account to one PDF")
80:         .SelectedIndex = objUISettings.PstPdfType
90:
        End With

300:    gbWatermarkPanel.Enabled = True

        'Attachment Options
500:    Select Case objUISettings.PstAttachmentOptionsEmail
            ' A stored code outside 0 to 5 matches no case and leaves these buttons as they were.
            Case 0
510:            optNone.Checked = True
520:
            Case 1
530:            optAttachmentToPdf.Checked = True
540:
            Case 2
550:            optExtractAttachment.Checked = True
560:
            Case 3
570:            optEmbedAttachment.Checked = True
580:
            Case 4
590:            optCombineAttachmentsToOnePdf.Checked = True
600:
            Case 5
610:            optCombineEmailAndAttachmentsToOnePdf.Checked = True
620:
        End Select

630:    Select Case objUISettings.PstAttachmentOptionsFolder
            Case 0
640:            optCombineFolderNone.Checked = True
650:
            Case 1
660:            optCombineFolderAttachmentToPdf.Checked = True
670:
            Case 2
680:            optCombineFolderExtractAttachment.Checked = True
690:
            Case 3
700:            optCombineFolderEmbedAttachment.Checked = True
710:
        End Select

720:    Select Case objUISettings.PstAttachmentOptionsPST
            Case 0
730:            optCombinePstNone.Checked = True
740:
            Case 1
750:            optCombinePstAttachmentToPdf.Checked = True
760:
            Case 2
770:            optCombinePstExtractAttachment.Checked = True
780:
            Case 3
790:            optCombinePstEmbedAttachment.Checked = True
800:
        End Select

820:    Exit Sub
L0:
830:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSaveAsPdfImap.LoadTemplatesToComboBox")
    End Sub

    ''' <summary>
    ''' Captures the template combos' current text before ToComboBox refills them, so a selection
    ''' survives the reload after a customize button. An empty selection falls back to the default
    ''' template name, and only when that default is not blank.
    ''' </summary>
    Private Sub subloadOtherOptions()
10:     On Error GoTo L0
20:     chkOverwritePageSetup.Checked = objGlobalSettings.intOverwritePageSetup

30:     Dim thisSelectedWatermark As String = Trim(cboTemplatesWatermark1.Text)
40:     Dim thisSelectedSecurity As String = Trim(cboTemplatesSecurity1.Text)
50:     Dim thisSelectedBates As String = Trim(cboTemplatesBates1.Text)

        ' Clearing first stops repeated calls from the customize handlers from adding the paper
        ' sizes again.
        cboPaperSize.Items.Clear()

60:     With cboPaperSize
70:         .Items.Add("Letter")
80:         .Items.Add("Legal")
90:         .Items.Add("A2")
100:        .Items.Add("A3")
110:        .Items.Add("A4")
120:        .Items.Add("A5")
130:        .Items.Add("A6")
140:        .Items.Add("B4")
150:        .Items.Add("B5")
160:        .Items.Add("Tabloid - 11x17")
170:        .Items.Add("")
180:
        End With

190:    cboPaperSize.SelectedIndex = objGlobalSettings.intPaperSize
200:    If objGlobalSettings.intPaperOrientation = 0 Then
210:        optOrientationPortrait.Checked = True
220:
        Else
230:        optOrientationLandscape.Checked = True
240:
        End If
250:    cboPaperSize.Enabled = chkOverwritePageSetup.Checked
260:    optOrientationPortrait.Enabled = chkOverwritePageSetup.Checked
270:    optOrientationLandscape.Enabled = chkOverwritePageSetup.Checked

280:    objGlobalSettings.Watermarks.ToComboBox(cboTemplatesWatermark1, True)
290:    objGlobalSettings.Securitys.ToComboBox(cboTemplatesSecurity1, True)
300:    objGlobalSettings.Bates.ToComboBox(cboTemplatesBates1, True)

310:    If thisSelectedWatermark = "" Then
320:        If Trim(objGlobalSettings.DefaultTemplateWatermark) <> "" Then
330:            cboTemplatesWatermark1.Text = objGlobalSettings.DefaultTemplateWatermark
340:
            End If
350:
        Else
360:        cboTemplatesWatermark1.Text = thisSelectedWatermark
370:
        End If

380:    If thisSelectedSecurity = "" Then
390:        If Trim(objGlobalSettings.DefaultTemplateSecurity) <> "" Then
400:            cboTemplatesSecurity1.Text = objGlobalSettings.DefaultTemplateSecurity
410:
            End If
420:
        Else
430:        cboTemplatesSecurity1.Text = thisSelectedSecurity
440:
        End If

450:    If thisSelectedBates = "" Then
460:        If Trim(objGlobalSettings.DefaultTemplateBates) <> "" Then
470:            cboTemplatesBates1.Text = objGlobalSettings.DefaultTemplateBates
480:
            End If
490:
        Else
500:        cboTemplatesBates1.Text = thisSelectedBates
510:
        End If

520:    Err.Clear()

560:    Exit Sub
L0:
570:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSaveAsPdfImap.subloadOtherOptions")
    End Sub
    ''' <summary>
    ''' Reloading after the settings window brings added or renamed templates into the lists while
    ''' keeping the current pick.
    ''' </summary>
    Private Sub cbWatermarkCustomize_Click(sender As Object, e As EventArgs) Handles cbWatermarkCustomize.Click
        subShowSettings(2)
        subloadOtherOptions()
    End Sub
    Private Sub cbSecurityCustomize_Click(sender As Object, e As EventArgs) Handles cbSecurityCustomize.Click
        subShowSettings(3)
        subloadOtherOptions()
    End Sub
    Private Sub lblPurchase_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        PurchaseUrl()
    End Sub

    ''' <summary>
    ''' Stacks the three option groups at gbEach's position and shows only the one for the chosen
    ''' mode: 0 per email, 1 per folder, 2 per account. Any other index leaves all three hidden.
    ''' </summary>
    Private Sub cmbPDF_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPDF.SelectedIndexChanged
10:     On Error GoTo L0
20:     gbEach.Visible = False
30:     gbFolderCombine.Visible = False
40:     gbPstCombine.Visible = False
50:     gbFolderCombine.Left = gbEach.Left
60:     gbFolderCombine.Top = gbEach.Top
70:     gbPstCombine.Left = gbEach.Left
80:     gbPstCombine.Top = gbEach.Top
90:     Select Case cmbPDF.SelectedIndex
            Case 0
100:            gbEach.Visible = True
110:
            Case 1
120:            gbFolderCombine.Visible = True
130:
            Case 2
140:            gbPstCombine.Visible = True
150:
        End Select
160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSaveAsPdfImap.cmbPDF_SelectedIndexChanged")
    End Sub

    Private Sub cbBatesCustomize_Click(sender As Object, e As EventArgs) Handles cbBatesCustomize.Click
        subShowSettings(4)
        subloadOtherOptions()
    End Sub

    ''' <summary>
    ''' Keeps the paper size and orientation controls enabled only while the override is checked,
    ''' matching what subloadOtherOptions sets on load.
    ''' </summary>
    Private Sub chkOverwritePageSetup_CheckedChanged(sender As Object, e As EventArgs) Handles chkOverwritePageSetup.CheckedChanged
        On Error GoTo L0
1150:   optOrientationPortrait.Enabled = chkOverwritePageSetup.Checked
1160:   optOrientationLandscape.Enabled = chkOverwritePageSetup.Checked
1170:   cboPaperSize.Enabled = chkOverwritePageSetup.Checked
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSaveAsPdfImap.chkOverwritePageSetup_CheckedChanged")
    End Sub
End Class
