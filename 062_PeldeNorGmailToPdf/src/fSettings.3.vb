' Event handlers for the settings form. The security and Bates template buttons open frmSecurity
' or frmBates as modal dialogs with blnSettingsMode set. The delete buttons remove the selected
' name from the matching dictionary in objGlobalSettings, save that template set and reload the
' lists through LoadTemplatesToComboBox. The remaining handlers enable or disable groups of
' dependent controls to match a checkbox.
Imports System.Data.SqlClient
Imports System.Security.Permissions
Imports GemBox.Pdf
Imports GemBox.Document
Imports GemBox.Spreadsheet
Imports GemBox.Presentation
Imports System.Security.Cryptography
Imports Microsoft.Win32

Partial Public Class fSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' If nothing is selected, SelectedItem is Nothing and becomes a Nothing string, which VB
    ''' compares equal to "", so no dialog opens.
    ''' </summary>
    Private Sub cbEditSecurity_Click(sender As Object, e As EventArgs) Handles cbEditSecurity.Click
        On Error GoTo ErrorHandler
        Dim strSecurity As String = ""
        strSecurity = lbTemplatesSecurity.SelectedItem
        If strSecurity <> "" Then
            Dim fSecurity As New frmSecurity
            fSecurity.TemplateNameToEdit = strSecurity
            fSecurity.blnSettingsMode = True
            ' The dialog result is not acted on and the template list is not reloaded after an
            ' edit.
            If fSecurity.ShowDialog() = Windows.Forms.DialogResult.OK Then
            End If
            ' From here, errors during cleanup are cleared instead of being passed to the global
            ' handler.
            On Error Resume Next
            fSecurity.Close()
            fSecurity = Nothing
            Err.Clear()
        End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbEditSecurity_Click")
    End Sub
    Private Sub cbNewSecurity_Click(sender As Object, e As EventArgs) Handles cbNewSecurity.Click
        On Error GoTo ErrorHandler
        Dim fSecurity As New frmSecurity
        ' An empty name is passed here, whereas the edit handler passes the selected template
        ' name.
        fSecurity.TemplateNameToEdit = ""
        fSecurity.blnSettingsMode = True
        If fSecurity.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The list is reloaded only when the dialog closes with OK, so a cancelled dialog
            ' leaves the lists untouched.
            LoadTemplatesToComboBox(True)
        End If
        On Error Resume Next
        fSecurity.Close()
        fSecurity = Nothing
        Err.Clear()
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbNewSecurity_Click")
    End Sub
    Private Sub cbRemoveSecurity_Click(sender As Object, e As EventArgs) Handles cbRemoveSecurity.Click
        On Error GoTo ErrorHandler
        Dim strSecurity As String = ""
        strSecurity = lbTemplatesSecurity.SelectedItem
        If strSecurity <> "" Then
            ' The key check keeps a list entry that is missing from the dictionary from raising an
            ' error. The list is reloaded in both cases, so the display ends up matching the
            ' dictionary.
            If objGlobalSettings.Securitys.dicList.ContainsKey(strSecurity) Then
                objGlobalSettings.Securitys.dicList.Remove(strSecurity)
                ' The removal is saved at once, so there is no separate apply step for deletions.
                objGlobalSettings.SaveSecurityTemplates()
            End If
            LoadTemplatesToComboBox(True)
        End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbRemoveSecurity_Click")
    End Sub
    ''' <summary>
    ''' Only the Enabled state follows the checkbox, so the chosen page-number position is kept
    ''' while the option is switched off.
    ''' </summary>
    Private Sub chkAddPageNumber_CheckedChanged(sender As Object, e As EventArgs) Handles chkAddPageNumber.CheckedChanged
        Me.optTopLeft.Enabled = chkAddPageNumber.Checked
        Me.optTopCenter.Enabled = chkAddPageNumber.Checked
        Me.optTopRight.Enabled = chkAddPageNumber.Checked
        Me.optBottomLeft.Enabled = chkAddPageNumber.Checked
        Me.optBottomCenter.Enabled = chkAddPageNumber.Checked
        Me.optBottomRight.Enabled = chkAddPageNumber.Checked
    End Sub
    ''' <summary>
    ''' Same flow as the security edit handler, using frmBates and the Bates list. An empty
    ''' selection does nothing.
    ''' </summary>
    Private Sub cbEditBates_Click(sender As Object, e As EventArgs) Handles cbEditBates.Click
        On Error GoTo ErrorHandler
        Dim strBates As String = ""
        strBates = lbTemplatesBates.SelectedItem
        If strBates <> "" Then
            Dim fBates As New frmBates
            fBates.TemplateNameToEdit = strBates
            fBates.blnSettingsMode = True
            If fBates.ShowDialog() = Windows.Forms.DialogResult.OK Then
            End If
            On Error Resume Next
            fBates.Close()
            fBates = Nothing
            Err.Clear()
        End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbEditBates_Click")
    End Sub
    Private Sub cbNewBates_Click(sender As Object, e As EventArgs) Handles cbNewBates.Click
        On Error GoTo ErrorHandler
        Dim fBates As New frmBates
        fBates.TemplateNameToEdit = ""
        fBates.blnSettingsMode = True
        If fBates.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' As with new security templates, the lists are reloaded only after OK.
            LoadTemplatesToComboBox(True)
        End If
        On Error Resume Next
        fBates.Close()
        fBates = Nothing
        Err.Clear()
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbNewBates_Click")
    End Sub
    Private Sub cbDeleteBates_Click(sender As Object, e As EventArgs) Handles cbDeleteBates.Click
        On Error GoTo ErrorHandler
        Dim strBates As String = ""
        strBates = lbTemplatesBates.SelectedItem
        If strBates <> "" Then
            ' Same pattern as the security removal: remove only if present, save the Bates
            ' templates, then always reload.
            If objGlobalSettings.Bates.dicList.ContainsKey(strBates) Then
                objGlobalSettings.Bates.dicList.Remove(strBates)
                objGlobalSettings.SaveBatesTemplates()
            End If
            LoadTemplatesToComboBox(True)
        End If
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbDeleteBates_Click")
    End Sub
    ''' <summary>
    ''' The algorithm and scope options are usable only while advanced encryption is checked. Their
    ''' checked values are left unchanged.
    ''' </summary>
    Private Sub chkAdvancedEncryptionSettings_CheckedChanged(sender As Object, e As EventArgs) Handles chkAdvancedEncryptionSettings.CheckedChanged
        On Error GoTo ErrorHandler
        Me.optRC4_40.Enabled = chkAdvancedEncryptionSettings.Checked
        Me.optRC4_128.Enabled = chkAdvancedEncryptionSettings.Checked
        Me.optAES_128.Enabled = chkAdvancedEncryptionSettings.Checked
        Me.optAES_256.Enabled = chkAdvancedEncryptionSettings.Checked
        Me.lblEncryptionAlgorithm.Enabled = chkAdvancedEncryptionSettings.Checked
        Me.optEncryptAll.Enabled = chkAdvancedEncryptionSettings.Checked
        Me.optEncryptContent.Enabled = chkAdvancedEncryptionSettings.Checked
        Me.optEncryptMetadata.Enabled = chkAdvancedEncryptionSettings.Checked
        Me.optEncryptEmbeddedFiles.Enabled = chkAdvancedEncryptionSettings.Checked
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.chkApplyPdfCompression_CheckedChanged")
    End Sub
    ''' <summary>
    ''' The caption text box and its header/footer choice follow the checkbox.
    ''' </summary>
    Private Sub chkAddTitleCaption_CheckedChanged(sender As Object, e As EventArgs) Handles chkAddTitleCaption.CheckedChanged
        tbTitleCaption.Enabled = chkAddTitleCaption.Checked
        optTitleCaptionHeader.Enabled = chkAddTitleCaption.Checked
        optTitleCaptionFooter.Enabled = chkAddTitleCaption.Checked
    End Sub
    ''' <summary>
    ''' The DPI combo box is editable only while the checkbox is ticked.
    ''' </summary>
    Private Sub chkEnableImageDpi_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableImageDpi.CheckedChanged
        cboImageDPI.Enabled = chkEnableImageDpi.Checked
    End Sub
    ''' <summary>
    ''' The top/bottom file-name placement options follow the checkbox.
    ''' </summary>
    Private Sub chkPrintFileNameInHeader_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrintFileNameInHeader.CheckedChanged
        optFileNameTop.Enabled = chkPrintFileNameInHeader.Checked
        optFileNameBottom.Enabled = chkPrintFileNameInHeader.Checked

    End Sub



End Class
