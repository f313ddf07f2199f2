''' <summary>
''' Settings dialog that copies values from the shared objGlobalSettings object into its controls on
''' load and writes them back only when Save is clicked. Combo indices and option buttons map to
''' integer codes: paper size index, orientation 0/1, algorithm 0–3 and thumbnail 0–2; Load and Save
''' must keep these codes in step. Security templates are created or edited through frmSecurity
''' dialogs, and LoadTemplatesToComboBox then refreshes the template controls. Save persists the
''' settings, asks fEditPdf to resize thumbnails and reload its PDF, and then closes the dialog.
''' </summary>
Public Class frmSettings
	' Local variables
	Private intLocalEnableAutomation As Integer = 0
	Private blnResetCounter As Boolean = False

	Private Sub frmSettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
		On Error GoTo L0

		' Image Settings
		With Me.cboImageDPI
			' Item order matters because the stored intImageDPI is a list index, so index 2
			' selects the 220 dpi entry.
			.Items.Add("96 dpi (Good quality for smaller file sizes)")
			.Items.Add("150 dpi (Good quality for web pages and projectors)")
			.Items.Add("220 dpi (Good quality for most printers and displays)")
			.Items.Add("330 dpi (Good quality for HD displays)")
		End With

		Me.chkEnableImageDpi.Checked = (objGlobalSettings.intEnableImageDpi <> 0)
		' A stored index outside 0–3 makes this assignment raise, which jumps to L0 and leaves the
		' rest of the form unloaded.
		Me.cboImageDPI.SelectedIndex = objGlobalSettings.intImageDPI
		Me.cboImageDPI.Enabled = chkEnableImageDpi.Checked

		' Changing Page Setup
		With Me.cboPaperSize
			' The stored intPaperSize is an index into this list, so index 4 selects "A4"; entries
			' must only be appended to keep saved values meaningful.
			.Items.Clear()
			.Items.Add("Letter")
			.Items.Add("Legal")
			.Items.Add("A2")
			.Items.Add("A3")
			.Items.Add("A4")
			.Items.Add("A5")
			.Items.Add("A6")
			.Items.Add("B4")
			.Items.Add("B5")
			.Items.Add("Tabloid - 11x17")
			.Items.Add("")
		End With

		With objGlobalSettings
			Me.cboPaperSize.SelectedIndex = .intPaperSize
			' Zero means portrait and any other value means landscape, matching the 0/1 that
			' cmdSave_Click writes.
			If .intPaperOrientation = 0 Then
				Me.optOrientationPortrait.Checked = True
			Else
				Me.optOrientationLandscape.Checked = True
			End If
		End With

		' The enabled states set here mirror chkOverwritePageSetup_CheckedChanged, which may not
		' fire if the loaded value equals the checkbox's current state.
		Me.chkOverwritePageSetup.Checked = objGlobalSettings.intOverwritePageSetup <> 0
		Me.optOrientationPortrait.Enabled = Me.chkOverwritePageSetup.Checked
		Me.optOrientationLandscape.Enabled = Me.chkOverwritePageSetup.Checked
		Me.cboPaperSize.Enabled = Me.chkOverwritePageSetup.Checked

		LoadTemplatesToComboBox()


		Me.chkAdvancedEncryptionSettings.Checked = (objGlobalSettings.intApplyAdvancedEncryptionSettings <> 0)
		' Any unknown code falls back to AES-128, so saving afterwards stores 2.
		Select Case objGlobalSettings.intEncryptionAlgorithm
			Case 0
				Me.optRC4_40.Checked = True
			Case 1
				Me.optRC4_128.Checked = True
			Case 2
				Me.optAES_128.Checked = True
			Case 3
				Me.optAES_256.Checked = True
			Case Else
				Me.optAES_128.Checked = True
		End Select
		Me.optEncryptAll.Checked = objGlobalSettings.intEncryptAll <> 0
		Me.optEncryptContent.Checked = objGlobalSettings.intEncryptContent <> 0
		Me.optEncryptMetadata.Checked = objGlobalSettings.intEncryptMetadata <> 0
		Me.optEncryptEmbeddedFiles.Checked = objGlobalSettings.intEncryptEmbeddedFiles <> 0

		' This Select has no Case Else, so an unknown value leaves all three buttons unchecked and
		' Save then stores 2. Checking a button here raises its CheckedChanged, which updates the
		' preview image.
		Select Case objGlobalSettings.intThumbnailChoice
			Case 0
				Me.optSmall.Checked = True
			Case 1
				Me.optMedium.Checked = True
			Case 2
				Me.optLarge.Checked = True
		End Select

		' The handler is called directly so that the encryption controls match the loaded checkbox
		' even when setting Checked raised no CheckedChanged event. The handler ignores its
		' arguments, so Nothing is acceptable.
		chkAdvancedEncryptionSettings_CheckedChanged(Nothing, Nothing)

		Exit Sub

L0:
		Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.frmSettings_Load")
	End Sub

	''' <summary>
	''' With blnReload True, the current combo text is first copied into
	''' objGlobalSettings.DefaultTemplateSecurity so it can be restored after the lists are
	''' refilled. That in-memory value stays changed even if the dialog is later closed with Exit.
	''' </summary>
	Private Sub LoadTemplatesToComboBox(Optional ByVal blnReload As Boolean = False)
		On Error GoTo L0

		' If reload we need to preserve whatever user just selected or typed in
		If blnReload Then Call RememberChosenTemplateComboBoxesValues()

		objGlobalSettings.Securitys.ToListBox(Me.lbTemplatesSecurity)

		objGlobalSettings.Securitys.ToComboBox(Me.cboTemplatesSecurity, True)
		' The combo text is only overridden when the stored default is not blank; otherwise
		' whatever ToComboBox left selected remains.
		If Not (Trim$(objGlobalSettings.DefaultTemplateSecurity) = "") Then Me.cboTemplatesSecurity.Text = objGlobalSettings.DefaultTemplateSecurity

		Err.Clear()
		Exit Sub

L0:
		Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSettings.LoadTemplatesToComboBox")
	End Sub

	Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
		On Error GoTo L0
		objGlobalSettings.intImageDPI = Me.cboImageDPI.SelectedIndex
		' CInt(True) is -1 in Visual Basic, so enabled flags are stored as -1 or 0. Load tests
		' them with <> 0, which accepts either form.
		objGlobalSettings.intEnableImageDpi = CInt(Me.chkEnableImageDpi.Checked)

		objGlobalSettings.intOverwritePageSetup = CInt(Me.chkOverwritePageSetup.Checked)
		objGlobalSettings.intPaperSize = Me.cboPaperSize.SelectedIndex
		If Me.optOrientationPortrait.Checked Then
			objGlobalSettings.intPaperOrientation = 0
		Else
			objGlobalSettings.intPaperOrientation = 1
		End If

		' Security
		objGlobalSettings.DefaultTemplateSecurity = Me.cboTemplatesSecurity.Text

		' Encryption - Saving Advanced options
		objGlobalSettings.intApplyAdvancedEncryptionSettings = CInt(Me.chkAdvancedEncryptionSettings.Checked)
		objGlobalSettings.intEncryptAll = CInt(Me.optEncryptAll.Checked)
		objGlobalSettings.intEncryptContent = CInt(Me.optEncryptContent.Checked)
		objGlobalSettings.intEncryptMetadata = CInt(Me.optEncryptMetadata.Checked)
		objGlobalSettings.intEncryptEmbeddedFiles = CInt(Me.optEncryptEmbeddedFiles.Checked)

		' Encryption algorithm

		If optRC4_40.Checked Then
			' If no algorithm button is checked, none of these branches runs and the previously
			' stored code is kept.
			objGlobalSettings.intEncryptionAlgorithm = 0
		ElseIf optRC4_128.Checked Then
			objGlobalSettings.intEncryptionAlgorithm = 1
		ElseIf optAES_128.Checked Then
			objGlobalSettings.intEncryptionAlgorithm = 2
		ElseIf optAES_256.Checked Then
			objGlobalSettings.intEncryptionAlgorithm = 3
		End If

		If Me.optSmall.Checked Then
			objGlobalSettings.intThumbnailChoice = 0
		ElseIf Me.optMedium.Checked Then
			objGlobalSettings.intThumbnailChoice = 1
		Else
			objGlobalSettings.intThumbnailChoice = 2
		End If

		' Settings are written and objGlobalSettings updated before fEditPdf refreshes thumbnails
		' and reloads its PDF. On any error the handler runs instead of Me.Close, so the dialog
		' stays open.
		objGlobalSettings.WriteSettings()
		fEditPdf.LoadPageThumbnailSize()
		fEditPdf.ReloadPdfFile()

		Err.Clear()
		Me.Close()
		Exit Sub

L0:
		Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cmdSave_Click")
	End Sub

	Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdExit.Click
		Me.Close()
	End Sub

	Private Sub cbEditSecurity_Click(sender As System.Object, e As System.EventArgs) Handles cbEditSecurity.Click
		On Error GoTo L0
		Dim strTemplateToEdit As String = ""
		Dim frmEditTemplate As frmSecurity

		' With nothing selected, SelectedItem is Nothing, and Nothing = "" is True in Visual
		' Basic, so the edit is skipped.
		strTemplateToEdit = Me.lbTemplatesSecurity.SelectedItem
		If Not (strTemplateToEdit = "") Then
			frmEditTemplate = New frmSecurity()
			frmEditTemplate.TemplateNameToEdit = strTemplateToEdit
			frmEditTemplate.blnSettingsMode = True

			' The dialog result is not acted on, and unlike cbNewSecurity_Click the template lists
			' are not reloaded after an edit.
			If frmEditTemplate.ShowDialog() = DialogResult.OK Then

			End If
			' From here on, cleanup errors are ignored rather than sent to the global handler.
			On Error Resume Next
			frmEditTemplate.Close()
			frmEditTemplate = Nothing
			Err.Clear()
		End If
		Exit Sub

L0:
		Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbEditSecurity_Click")
	End Sub

	Private Sub cbNewSecurity_Click(sender As System.Object, e As System.EventArgs) Handles cbNewSecurity.Click
		On Error GoTo L0
		Dim frmEditTemplate As frmSecurity = New frmSecurity()

		frmEditTemplate.TemplateNameToEdit = ""
		frmEditTemplate.blnSettingsMode = True
		If frmEditTemplate.ShowDialog() = DialogResult.OK Then
			' The lists are refreshed only when the new-template dialog returns OK. The reload
			' keeps the user's current default-template choice.
			LoadTemplatesToComboBox(True)
		End If
		On Error Resume Next
		frmEditTemplate.Close()
		frmEditTemplate = Nothing
		Err.Clear()
		Exit Sub

L0:
		Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbNewSecurity_Click")
	End Sub

	Private Sub cbRemoveSecurity_Click(sender As System.Object, e As System.EventArgs) Handles cbRemoveSecurity.Click
		On Error GoTo L0
		Dim strTemplateToEdit As String = ""

		strTemplateToEdit = Me.lbTemplatesSecurity.SelectedItem
		If Not (strTemplateToEdit = "") Then
			' The key check avoids removing an absent name. SaveSecurityTemplates runs only when
			' something was actually removed, but the lists are reloaded in either case.
			If objGlobalSettings.Securitys.dicList.ContainsKey(strTemplateToEdit) Then
				objGlobalSettings.Securitys.dicList.Remove(strTemplateToEdit)
				objGlobalSettings.SaveSecurityTemplates()
			End If
			LoadTemplatesToComboBox(True)
		End If
		Exit Sub

L0:
		Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbRemoveSecurity_Click")
	End Sub

	''' <summary>
	''' Copies the combo text into the global default. It is called by LoadTemplatesToComboBox
	''' before a reload refills the combo.
	''' </summary>
	Private Sub RememberChosenTemplateComboBoxesValues()
		On Error GoTo L0

		objGlobalSettings.DefaultTemplateSecurity = Me.cboTemplatesSecurity.Text
		Exit Sub

L0:
		Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.RememberChosenTemplateComboBoxesValues")
	End Sub

	Private Sub chkOverwritePageSetup_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkOverwritePageSetup.CheckedChanged
		On Error GoTo L0

		Me.optOrientationPortrait.Enabled = Me.chkOverwritePageSetup.Checked
		Me.optOrientationLandscape.Enabled = Me.chkOverwritePageSetup.Checked
		Me.cboPaperSize.Enabled = Me.chkOverwritePageSetup.Checked

		Exit Sub

L0:
		Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.chkOverwritePageSetup_CheckedChanged")
	End Sub

	Private Sub chkEnableImageDpi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableImageDpi.CheckedChanged
		' This handler has no error trap, unlike its sibling handlers.
		Me.cboImageDPI.Enabled = Me.chkEnableImageDpi.Checked
	End Sub

	''' <summary>
	''' Load also calls this handler with Nothing arguments. A single checkbox controls every
	''' algorithm and scope option plus the algorithm label.
	''' </summary>
	Private Sub chkAdvancedEncryptionSettings_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAdvancedEncryptionSettings.CheckedChanged
		On Error GoTo L0

		' Encryption
		Me.optRC4_40.Enabled = Me.chkAdvancedEncryptionSettings.Checked
		Me.optRC4_128.Enabled = Me.chkAdvancedEncryptionSettings.Checked

		Me.optAES_128.Enabled = Me.chkAdvancedEncryptionSettings.Checked
		Me.optAES_256.Enabled = Me.chkAdvancedEncryptionSettings.Checked

		Me.lblEncryptionAlgorithm.Enabled = Me.chkAdvancedEncryptionSettings.Checked

		Me.optEncryptAll.Enabled = Me.chkAdvancedEncryptionSettings.Checked
		Me.optEncryptContent.Enabled = Me.chkAdvancedEncryptionSettings.Checked
		Me.optEncryptMetadata.Enabled = Me.chkAdvancedEncryptionSettings.Checked
		Me.optEncryptEmbeddedFiles.Enabled = Me.chkAdvancedEncryptionSettings.Checked

		Exit Sub

L0:
		Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.chkApplyPdfCompression_CheckedChanged")
	End Sub

	Private Sub UpdateThumbnailImage(intChoice As Integer)
		' The preview reuses images held by fEditPdf's picture boxes, so that form must exist. Any
		' choice outside 0–2 leaves the preview unchanged.
		Select Case intChoice
			Case 0
				Me.pageThumbnail.Image = fEditPdf.picThumbnailSmall.Image
			Case 1
				Me.pageThumbnail.Image = fEditPdf.picThumbnailMedium.Image
			Case 2
				Me.pageThumbnail.Image = fEditPdf.picThumbnailLarge.Image
		End Select
	End Sub

	Private Sub optSmall_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optSmall.CheckedChanged
		If optSmall.Checked = True Then
			UpdateThumbnailImage(0)

			' The caption is placed 5 pixels below the preview and matched to its width. For
			' example, a Top of 10 and a Height of 100 put the label at Top 115.
			Me.lblThumbnail.Top = Me.pageThumbnail.Top + Me.pageThumbnail.Height + 5
			Me.lblThumbnail.Width = Me.pageThumbnail.Width
		End If
	End Sub

	''' <summary>
	''' Same as optSmall_CheckedChanged but with the medium image, acting only when the button
	''' becomes checked and not when it is unchecked.
	''' </summary>
	Private Sub optMedium_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optMedium.CheckedChanged
		If optMedium.Checked = True Then
			UpdateThumbnailImage(1)

			Me.lblThumbnail.Top = Me.pageThumbnail.Top + Me.pageThumbnail.Height + 5
			Me.lblThumbnail.Width = Me.pageThumbnail.Width
		End If
	End Sub

	''' <summary>
	''' Same pattern for the large image. Saving maps this button, or no checked button, to code 2.
	''' </summary>
	Private Sub optLarge_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optLarge.CheckedChanged
		If optLarge.Checked = True Then
			UpdateThumbnailImage(2)

			Me.lblThumbnail.Top = Me.pageThumbnail.Top + Me.pageThumbnail.Height + 5
			Me.lblThumbnail.Width = Me.pageThumbnail.Width
		End If
	End Sub


End Class
