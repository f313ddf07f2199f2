' Handles the settings dialog's buttons, links and check boxes, and copies the dialog's control
' values into the shared objGlobalSettings object. Nothing is persisted until Save calls
' WriteSettings; Exit simply closes the form. Watermark and security templates are edited through
' their own dialogs or deleted as files in the templates folder, and the template lists are then
' reloaded with LoadTemplatesToComboBox. Automation folders are added, edited and removed only in
' the lvFolders list view, which Save then reads back into objGlobalSettings.objAutomationList.
' Errors in most handlers go to mErrorHandling.subGlobalErrorHandler, along with the procedure
' name and the numeric statement label reached.
Imports PeldeNor.FileToPDFHelper

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every control into objGlobalSettings, writes the settings, updates the automation
    ''' start-up entry and notifies the automation process, then closes the form. Check boxes become
    ''' 0 or 1, and option-button groups become indexes checked in order, with the last choice as
    ''' the fallback. For example, if none of optMsgOwnPDFs, optMsgOnePDF or optMsgPortfolio is
    ''' checked, intMSGChoice becomes 3.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

10:     On Error GoTo Err_Handler

20:     objGlobalSettings.intPrintFileNameInHeader = -CInt(Me.chkPrintFileNameInHeader.Checked)
        ' CInt(True) is -1 in Visual Basic, so negating it stores 1 for a ticked box and 0 for an
        ' unticked one. The same pattern is used for every check-box flag below.
        objGlobalSettings.intIncludeSubFolders = -CInt(Me.chkIncludeSubFolders.Checked)

30:     If Me.optFileNameTop.Checked = True Then
40:         objGlobalSettings.intPrintFileNameLocation = 0
50:     Else
60:         objGlobalSettings.intPrintFileNameLocation = 1
70:     End If

80:     objGlobalSettings.intShowContextMenuQuickPDF = -CInt(Me.chkShowContextMenuQuickPDF.Checked)
90:     objGlobalSettings.intShowContextMenuAppendPDF = -CInt(Me.chkShowContextMenuAppendPDF.Checked)
100:    objGlobalSettings.intShowContextMenuEmailPDF = -CInt(Me.chkShowContextMenuEmailPDF.Checked)

110:    If Me.optMsgOwnPDFs.Checked = True Then
120:        objGlobalSettings.intMSGChoice = 0
130:    ElseIf Me.optMsgOnePDF.Checked = True Then
140:        objGlobalSettings.intMSGChoice = 1
150:    ElseIf Me.optMsgPortfolio.Checked = True Then
160:        objGlobalSettings.intMSGChoice = 2
170:    Else
180:        objGlobalSettings.intMSGChoice = 3
190:    End If

200:    If Me.optZipOwnPDFs.Checked = True Then
210:        objGlobalSettings.intZIPChoice = 0
220:    ElseIf Me.optZipOnePDF.Checked = True Then
230:        objGlobalSettings.intZIPChoice = 1
240:    Else
250:        objGlobalSettings.intZIPChoice = 2
260:    End If

270:    If Me.optTiFFOwnPDFs.Checked = True Then
280:        objGlobalSettings.intTiFFChoice = 0
290:    Else
300:        objGlobalSettings.intTiFFChoice = 1
310:    End If

320:    If Me.optEmailOwnPDFs.Checked = True Then
330:        objGlobalSettings.intEmailChoice = 0
340:    ElseIf Me.optEmailOnePDF.Checked = True Then
350:        objGlobalSettings.intEmailChoice = 1
360:    Else
370:        objGlobalSettings.intEmailChoice = 2
380:    End If

390:    objGlobalSettings.intIgnorePassword = -CInt(Me.chkIgnorePassword.Checked)
400:    objGlobalSettings.intEmbedPasswordProtectedPdfs = -CInt(Me.chkEmbedPasswordProtectedPdfs.Checked)
410:    objGlobalSettings.intIncludeMarkup = -CInt(Me.chkIncludeMarkup.Checked)
420:    objGlobalSettings.EmailOnePDFName = Me.tbEmailOnePDFName.Text
430:    objGlobalSettings.EmailPortfolioName = Me.tbEmailPortfolioName.Text
440:    objGlobalSettings.intZipFileToPDFSubfolder = -CInt(Me.chkZipFileToPDFSubfolder.Checked)
450:    objGlobalSettings.intZipFileToPDFOpenFolder = -CInt(Me.chkZipFileToPDFOpenFolder.Checked)

460:    On Error Resume Next
470:    objGlobalSettings.DefaultTemplateWatermark = Me.cboTemplatesWatermark.Text
480:    objGlobalSettings.DefaultTemplateSecurity = Me.cboTemplatesSecurity.Text
        ' Under the On Error Resume Next set just above, errors from here to the end of the
        ' procedure are skipped instead of going to Err_Handler. A failure in a later assignment
        ' or in WriteSettings therefore still lets the form close. The page-number position
        ' defaults to 0 (top left) when no position option is checked; for example,
        ' optBottomCenter gives 4.
        objGlobalSettings.DefaultTemplateBates = Me.cboTemplatesBates.Text

490:    objGlobalSettings.intAddPageNumber = -CInt(Me.chkAddPageNumber.Checked)
1130:   Dim intLocation As Integer = 0
1140:   If Me.optTopLeft.Checked Then
1150:       intLocation = 0
1160:   ElseIf Me.optTopCenter.Checked Then
1170:       intLocation = 1
1180:   ElseIf Me.optTopRight.Checked Then
1190:       intLocation = 2
1200:   ElseIf Me.optBottomLeft.Checked Then
1210:       intLocation = 3
1161:   ElseIf Me.optBottomCenter.Checked Then
1172:       intLocation = 4
1183:   ElseIf Me.optBottomRight.Checked Then
1194:       intLocation = 5
1220:   End If
600:    objGlobalSettings.intPageNumberLocation = intLocation
610:    objGlobalSettings.intAddFooterCaption = -CInt(Me.chkAddFooterCaption.Checked)
620:    objGlobalSettings.strFooterCaption = Me.tbFooterCaption.Text
630:    objGlobalSettings.intFilterFileExtension = -CInt(Me.chkFilterFileExtension.Checked)
640:    objGlobalSettings.intAddBookmark = -CInt(Me.chkAddBookmark.Checked)

650:    objGlobalSettings.intWatermarkPdfFileSystem = -CInt(Me.chkWatermarkPdfFileSystem.Checked)
660:    objGlobalSettings.intWatermarkPdfEmailed = -CInt(Me.chkWatermarkPdfEmailed.Checked)
670:    objGlobalSettings.intWatermarkPdfAppended = -CInt(Me.chkWatermarkPdfAppended.Checked)
710:    objGlobalSettings.intWatermarkAutoPdf = -CInt(Me.chkWatermarkAutoPdf.Checked)
680:    objGlobalSettings.intSecurityPdfFileSystem = -CInt(Me.chkSecurityPdfFileSystem.Checked)
690:    objGlobalSettings.intSecurityPdfEmailed = -CInt(Me.chkSecurityPdfEmailed.Checked)
700:    objGlobalSettings.intSecurityPdfAppended = -CInt(Me.chkSecurityPdfAppended.Checked)
720:    objGlobalSettings.intSecurityAutoPdf = -CInt(Me.chkSecurityAutoPdf.Checked)
6801:   objGlobalSettings.intBatesPdfFileSystem = -CInt(Me.chkBatesPdfFileSystem.Checked)
6901:   objGlobalSettings.intBatesPdfEmailed = -CInt(Me.chkBatesPdfEmailed.Checked)
7001:   objGlobalSettings.intBatesPdfAppended = -CInt(Me.chkBatesPdfAppended.Checked)
7002:   objGlobalSettings.intBatesAutoPdf = -CInt(Me.chkBatesAutoPdf.Checked)

730:    objGlobalSettings.intPDFACompliant = -CInt(Me.chkPDFACompliant.Checked)
750:    objGlobalSettings.intInsertFolderTitlePage = -CInt(Me.chkInsertFolderTitleInPDF.Checked)
760:    objGlobalSettings.intDiscardMessageHeaders = -CInt(Me.chkDiscardMessageHeaders.Checked)
770:    objGlobalSettings.intDiscardEmailAddresses = -CInt(Me.chkDiscardEmailAddresses.Checked)
780:    objGlobalSettings.intEmbedUnsupportedFilesInOriginalFormat = -CInt(Me.chkEmbedUnsupportedFilesInOriginalFormat.Checked)
790:    objGlobalSettings.intPaperSize = mGlobal.GetWordPaperSize(Me.cboPaperSize.SelectedIndex)
800:    objGlobalSettings.intOriginalSize = Me.chkUseOriginalImageSize.Checked

810:    If Me.optOrientationPortrait.Checked Then
820:        objGlobalSettings.intPaperOrientation = 0
830:    Else
840:        objGlobalSettings.intPaperOrientation = 1
850:    End If
860:    If Me.optionPDFOptimizationQuality.Checked Then
870:        objGlobalSettings.intPDFOptimizedFor = 0 'PRINT'
880:    Else
890:        objGlobalSettings.intPDFOptimizedFor = 1 'SCREEN'
900:    End If

910:    objGlobalSettings.intEnableAutomation = -CInt(Me.chkEnableAutomation.Checked)
920:    objGlobalSettings.objAutomationList.FromListView(Me.lvFolders)

930:    objGlobalSettings.intNamingScheme = Me.cboPDFNamingScheme.SelectedIndex
940:    objGlobalSettings.DateFormatToUse = CStr(Me.cboDateFormat.SelectedItem)

950:    objGlobalSettings.WriteSettings()

960:    If mLicense.IsPersonalLicense() = False Then
970:        If chkEnableAutomation.Checked Then
980:            mInterProcess.SetPDFAutomationAtWindowsStartup()
990:        Else
1000:           mInterProcess.RemovePDFAutomationFromWindowsStartup()
1010:       End If
            'SEND COMMAND TO FOLDER AUTOMATION PROCESS TO RELOAD SETTINGS'
1020:       mInterProcess.subSendMessage("UPDATE_SETTINGS")
1030:   End If

1040:   Err.Clear()
1050:   Me.Close()

1060:   Exit Sub
' Reached only for errors raised before the switch to Resume Next. The error is reported and the
' form stays open, so nothing is written and the automation process is not notified.
Err_Handler:
1070:   Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdSave_Click")
    End Sub

    ''' <summary>
    ''' Closes without calling WriteSettings, so folder-list changes and unsaved control values are
    ''' not persisted.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' Values already stored in objGlobalSettings by other handlers remain in memory even
        ' though they are not saved.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the watermark dialog in settings mode for the template selected in
    ''' lbTemplatesWatermark. If nothing is selected, SelectedItem gives an empty string and nothing
    ''' happens. The dialog result is ignored and the template lists are not reloaded afterward.
    ''' </summary>
    Private Sub cbEditWatermark_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEditWatermark.Click

10:     On Error GoTo Err_Handler

20:     Dim strWatermarkFileName As String = ""

30:     strWatermarkFileName = lbTemplatesWatermark.SelectedItem

50:     If strWatermarkFileName <> "" Then

60:         Dim fWatermark As New frmWatermark

70:         fWatermark.TemplateNameToEdit = strWatermarkFileName
80:         fWatermark.blnSettingsMode = True

90:         If fWatermark.ShowDialog() = DialogResult.OK Then
100:        End If

110:        On Error Resume Next
120:        fWatermark.Close()
130:        fWatermark = Nothing
140:        Err.Clear()

150:    End If

160:    Exit Sub
' Reports any error raised before the dialog is closed; errors while closing are cleared under
' Resume Next.
Err_Handler:
170:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cbEditWatermark_Click")
    End Sub

    ''' <summary>
    ''' Opens the watermark dialog with an empty template name, which marks a new template. The
    ''' template combo boxes are reloaded only when the dialog returns OK.
    ''' </summary>
    Private Sub cbNewWatermark_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbNewWatermark.Click

10:     On Error GoTo Err_Handler

20:     Dim fWatermark As New frmWatermark

30:     fWatermark.TemplateNameToEdit = "" 'NEW TEMPLATE'
40:     fWatermark.blnSettingsMode = True

50:     If fWatermark.ShowDialog() = DialogResult.OK Then
60:         Call LoadTemplatesToComboBox(True)
70:     End If

80:     On Error Resume Next
90:     fWatermark.Close()
100:    fWatermark = Nothing
110:    Err.Clear()

120:    Exit Sub
' Reports errors raised while creating or showing the dialog, or while reloading the templates.
Err_Handler:
130:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cbNewWatermark_Click")
    End Sub

    ''' <summary>
    ''' Deletes the selected watermark template's file, named "&lt;selected name&gt;.wprofile" in
    ''' the templates folder. fncClearEndSlash keeps the path from getting a doubled backslash.
    ''' </summary>
    Private Sub cbRemoveWatermark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRemoveWatermark.Click

10:     On Error GoTo Err_Handler

20:     Dim strWatermarkFileName As String = ""
30:     Dim strUserFolderItem As String = ""

40:     strWatermarkFileName = lbTemplatesWatermark.SelectedItem

50:     If strWatermarkFileName <> "" Then

            'DELETE TEMPLATE FILE'
60:         strUserFolderItem = fncClearEndSlash(mGlobal.GetTemplatesFolder()) & "\" & _
                                strWatermarkFileName & ".wprofile"

70:         If My.Computer.FileSystem.FileExists(strUserFolderItem) = True Then
                ' A failed delete is ignored so that the template lists are still reloaded below.
                On Error Resume Next
80:             My.Computer.FileSystem.DeleteFile(strUserFolderItem)
                ' Switches error handling back to Resume Next's cleared state; the handler stays
                ' Resume Next for the rest of this block.
                Err.Clear()
90:         End If

100:        Call LoadTemplatesToComboBox(True)

110:    End If

120:    Exit Sub
' Reports errors from reading the selection, building the path or reloading the templates.
Err_Handler:
130:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cbRemoveWatermark_Click")
    End Sub

    ''' <summary>
    ''' Same flow as cbEditWatermark_Click, but for the security template selected in
    ''' lbTemplatesSecurity and the frmSecurity dialog. The lists are not reloaded after an edit.
    ''' </summary>
    Private Sub cbEditSecurity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEditSecurity.Click

10:     On Error GoTo Err_Handler

20:     Dim strSecurityFileName As String = ""

30:     strSecurityFileName = lbTemplatesSecurity.SelectedItem

50:     If strSecurityFileName <> "" Then

60:         Dim fSecurity As New frmSecurity

70:         fSecurity.TemplateNameToEdit = strSecurityFileName
80:         fSecurity.blnSettingsMode = True

90:         If fSecurity.ShowDialog() = DialogResult.OK Then
100:        End If

110:        On Error Resume Next
120:        fSecurity.Close()
130:        fSecurity = Nothing
140:        Err.Clear()

150:    End If

160:    Exit Sub
' Reports errors raised before the security dialog is closed.
Err_Handler:
170:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cbEditSecurity_Click")
    End Sub

    ''' <summary>
    ''' Opens frmSecurity to create a new template and reloads the template combo boxes only when it
    ''' returns OK.
    ''' </summary>
    Private Sub cbNewSecurity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbNewSecurity.Click

10:     On Error GoTo Err_Handler

20:     Dim fSecurity As New frmSecurity

30:     fSecurity.TemplateNameToEdit = "" 'NEW TEMPLATE'
40:     fSecurity.blnSettingsMode = True

50:     If fSecurity.ShowDialog() = DialogResult.OK Then
60:         Call LoadTemplatesToComboBox(True)
70:     End If

80:     On Error Resume Next
90:     fSecurity.Close()
100:    fSecurity = Nothing
110:    Err.Clear()

120:    Exit Sub
' Reports errors raised while creating or showing the security dialog.
Err_Handler:
130:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cbNewSecurity_Click")
    End Sub

    ''' <summary>
    ''' Deletes "&lt;selected name&gt;.sprofile" from the templates folder and reloads the lists,
    ''' whether or not the file existed.
    ''' </summary>
    Private Sub cbRemoveSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRemoveSecurity.Click

10:     On Error GoTo Err_Handler

20:     Dim strSecurityFileName As String = ""
30:     Dim strUserFolderItem As String = ""

40:     strSecurityFileName = lbTemplatesSecurity.SelectedItem

50:     If strSecurityFileName <> "" Then

            'DELETE TEMPLATE FILE'
60:         strUserFolderItem = fncClearEndSlash(mGlobal.GetTemplatesFolder()) & "\" & _
                                strSecurityFileName & ".sprofile"

70:         If My.Computer.FileSystem.FileExists(strUserFolderItem) = True Then
                ' A failed delete is skipped so that the reload still runs.
                On Error Resume Next
80:             My.Computer.FileSystem.DeleteFile(strUserFolderItem)
                ' Clears any delete error so that it is not carried forward.
                Err.Clear()
90:         End If

100:        Call LoadTemplatesToComboBox(True)

110:    End If

120:    Exit Sub
' Reports errors from the selection, the path or the reload.
Err_Handler:
130:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cbRemoveSecurity_Click")
    End Sub

    ''' <summary>
    ''' Copies the three default-template combo box texts into objGlobalSettings without writing
    ''' them. They are persisted only if WriteSettings runs later.
    ''' </summary>
    Private Sub RememberChosenTemplateComboBoxesValues()
10:     On Error GoTo Err_Handler

30:     objGlobalSettings.DefaultTemplateWatermark = Me.cboTemplatesWatermark.Text
40:     objGlobalSettings.DefaultTemplateSecurity = Me.cboTemplatesSecurity.Text
        ' Bates is stored the same way as the watermark and security defaults.
        objGlobalSettings.DefaultTemplateBates = Me.cboTemplatesBates.Text

140:    Exit Sub
' Reports any error from reading the combo boxes or setting the properties.
Err_Handler:
150:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.RememberChosenTemplateComboBoxesValues")
    End Sub

    ''' <summary>
    ''' Enables the two ZIP sub-options only while the quick-PDF context menu is turned on.
    ''' </summary>
    Private Sub chkShowContextMenuQuickPDF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowContextMenuQuickPDF.CheckedChanged
10:     On Error GoTo Err_Handler

30:     Me.chkZipFileToPDFSubfolder.Enabled = Me.chkShowContextMenuQuickPDF.Checked
        ' Copies the Enabled state, not the Checked state, so turning the menu off greys out both
        ' boxes. Turning it back on enables the open-folder box even when the subfolder box is
        ' unticked; chkZipFileToPDFSubfolder_CheckedChanged applies the stricter rule only when
        ' that box changes.
        Me.chkZipFileToPDFOpenFolder.Enabled = Me.chkZipFileToPDFSubfolder.Enabled

        ' Skips the handler on normal completion.
        Exit Sub
' Reports any error from updating the ZIP option boxes.
Err_Handler:
70:     Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.chkShowContextMenuQuickPDF_CheckedChanged")
    End Sub

    ''' <summary>
    ''' The open-folder option depends on the subfolder option being ticked.
    ''' </summary>
    Private Sub chkZipFileToPDFSubfolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkZipFileToPDFSubfolder.CheckedChanged
        ' Unticking the subfolder box disables the open-folder box but leaves its Checked value
        ' unchanged, so Save still stores it.
        Me.chkZipFileToPDFOpenFolder.Enabled = Me.chkZipFileToPDFSubfolder.Checked
    End Sub

    ''' <summary>
    ''' Ties the availability of the convert-and-email options to the email context-menu box.
    ''' </summary>
    Private Sub chkShowContextMenuEmailPDF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowContextMenuEmailPDF.CheckedChanged
        ' Disabling the panel disables all of its child controls, but their values are still read
        ' and saved.
        Me.panelConvertToPDFAndEmail.Enabled = Me.chkShowContextMenuEmailPDF.Checked
    End Sub

    ''' <summary>
    ''' The page-number position group is usable only when page numbers are turned on.
    ''' </summary>
    Private Sub chkAddPageNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddPageNumber.CheckedChanged
        ' The position options keep their state while disabled and are still read by Save.
        Me.gbPageNumber.Enabled = Me.chkAddPageNumber.Checked
    End Sub

    ''' <summary>
    ''' The caption text can be edited only while the footer caption is enabled.
    ''' </summary>
    Private Sub chkAddFooterCaption_CheckedChanged(sender As Object, e As EventArgs) Handles chkAddFooterCaption.CheckedChanged
        ' The text is saved whether or not the box is enabled.
        Me.tbFooterCaption.Enabled = Me.chkAddFooterCaption.Checked
    End Sub

    ''' <summary>
    ''' Opens the PDF portfolio help page in the default handler through mFileHandling.ExecuteShell.
    ''' </summary>
    Private Sub lblLearnPDFPortfolio_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblLearnPDFPortfolio.LinkClicked

10:     On Error GoTo Err_Handler

20:     Dim strURL As String = "https://www.pdfconverter.example/kb/what-is-a-pdf-portfolio/"
140:    mFileHandling.ExecuteShell(strURL)

150:    Exit Sub
' Reports a failure to launch the help page.
Err_Handler:
160:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.lblLearnPDFPortfolio_LinkClicked")
    End Sub

    ''' <summary>
    ''' Opens the help page on supported attachment types through ExecuteShell.
    ''' </summary>
    Private Sub lblLearnAttachmentTypes_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblLearnAttachmentTypes.LinkClicked
        ' Errors go to the shared handler with this procedure's name.
        On Error GoTo Err_Handler

20:     Dim strURL As String = "https://www.pdfconverter.example/kb/supported-types-of-files-for-direct-conversion-to-pdf/"
140:    mFileHandling.ExecuteShell(strURL)

150:    Exit Sub
' Reports a failure to launch the help page.
Err_Handler:
160:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.lblLearnAttachmentTypes_LinkClicked")
    End Sub

    ''' <summary>
    ''' Adds a row to lvFolders from the new-folder dialog. A professional license is limited to one
    ''' row, so once a row exists the user is offered an upgrade page and nothing is added.
    ''' </summary>
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
10:     On Error GoTo Err_Handler

20:     If mLicense.IsProfessionalLicense Then
30:         If Not (Me.lvFolders.Items.Count < 1) Then
40:             If MsgBox("Your professional license allows only one 1 folder for PDF automation!" & vbCrLf & vbCrLf &
                       "If you require more folders, upgrade to Team or Enterprise License" & vbCrLf & vbCrLf &
                       "Do you want to upgrade now?",
                       MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "PeldeNor PDF Converter Process") = MsgBoxResult.Yes Then
                    ' Opens the purchase page in the default handler only if the user answers Yes;
                    ' the method exits either way.
                    mFileHandling.ExecuteShell("https://www.pdfconverter.example/pdf-converter-for-windows/purchase/perpetual-license/")
                End If
50:             Exit Sub
60:         End If
70:     End If

80:     Dim fNewFolder As New frmNewFolder

90:     fNewFolder.blnNewFolder = True 'ADD NEW FOLDER'

100:    If fNewFolder.ShowDialog() = DialogResult.OK Then
110:        Dim lviSelected As ListViewItem = Nothing
120:        With Me.lvFolders

130:            lviSelected = .Items.Add(fNewFolder.tbSourceFolder.Text, "folder")

140:            Dim sList As New cSingleList()
150:            sList.FromListBox(fNewFolder.lbExtensions)

160:            lviSelected.SubItems.Add(sList.ToStringValues(","))
170:            lviSelected.SubItems.Add(fNewFolder.tbOutputFolder.Text)
180:            lviSelected.Checked = fNewFolder.ckhActive.Checked

190:        End With
        End If

200:    fNewFolder = Nothing

210:    Exit Sub
' Reports errors from the license check, the dialog or the row creation.
Err_Handler:
220:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdAdd_Click")
    End Sub

    ''' <summary>
    ''' Loads the first selected row into the folder dialog and writes the dialog's values back into
    ''' that same row on OK. Rows keep a fixed column order: the source folder as the item text, the
    ''' comma-joined extensions at SubItems(1), the output folder at SubItems(2), and the active
    ''' flag as Checked. cmdAdd_Click builds rows in this order.
    ''' </summary>
    Private Sub EditFolder()
10:     On Error GoTo Err_Handler

20:     Dim lviSelected As ListViewItem = Nothing

        ' SelectedItems(0) raises an error when no row is selected. The error is suppressed so
        ' that lviSelected stays Nothing and the method does nothing.
        On Error Resume Next
30:     lviSelected = Me.lvFolders.SelectedItems(0)
        ' Discards the error from an empty selection so that it does not reach the handler.
        Err.Clear()
        ' Restores normal reporting for the editing steps that follow.
        On Error GoTo Err_Handler

40:     If lviSelected IsNot Nothing Then

50:         Dim fNewFolder As New frmNewFolder

60:         fNewFolder.blnNewFolder = False 'EDIT FOLDER'
70:         With fNewFolder.objAutomation
80:             .SourceFolder = lviSelected.Text
90:             .Extensions.FromString(lviSelected.SubItems.Item(1).Text, ",")
100:            .OutputFolder = lviSelected.SubItems.Item(2).Text
120:            .IsActive = lviSelected.Checked
130:        End With

140:        If fNewFolder.ShowDialog() = DialogResult.OK Then
150:            With Me.lvFolders

160:                lviSelected.Text = fNewFolder.tbSourceFolder.Text
170:                Dim sList As New cSingleList()
180:                sList.FromListBox(fNewFolder.lbExtensions)
190:                lviSelected.SubItems.Item(1).Text = sList.ToStringValues(",")
200:                lviSelected.SubItems.Item(2).Text = fNewFolder.tbOutputFolder.Text
360:                lviSelected.Checked = fNewFolder.ckhActive.Checked

370:            End With
380:        End If

390:        fNewFolder = Nothing

400:    End If

410:    lviSelected = Nothing

420:    Exit Sub
' Reports errors raised while filling, showing or reading the dialog, such as a row that lacks the
' expected subitems.
Err_Handler:
430:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.EditFolder")
    End Sub

    ''' <summary>
    ''' Lets the Edit button share EditFolder.
    ''' </summary>
    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
        ' With no selection, EditFolder returns without opening the dialog.
        Call EditFolder()
    End Sub

    ''' <summary>
    ''' After confirmation, removes only the first selected row from the list view. The change
    ''' reaches the saved settings only when Save reads the list back through FromListView.
    ''' </summary>
    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
10:     On Error GoTo Err_Handler

20:     If Me.lvFolders.SelectedItems IsNot Nothing Then
30:         If Me.lvFolders.SelectedItems.Count > 0 Then
40:             If MsgBox("Are you sure you want to remove this folder from PDF automation?", CType(MsgBoxStyle.Information + MsgBoxStyle.YesNo, MsgBoxStyle)) = MsgBoxResult.Yes Then
50:                 Me.lvFolders.SelectedItems.Item(0).Remove()
60:             End If
70:         End If
80:     End If

90:     Exit Sub
' Reports errors from the confirmation or the removal.
Err_Handler:
100:    Call mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdRemove_Click")
    End Sub

End Class
