Public Class frmSettings

    Dim intLocalEnableAutomation As Integer = 0
    Dim blnResetCounter As Boolean = False

    ''' <summary>
    ''' Fills the DPI list, loads every setting into the controls, then sets which signature
    ''' controls are enabled. Any error jumps to L0, so the controls after the failing step keep
    ''' their designer defaults.
    ''' </summary>
    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:
        'Write error handler:
        On Error GoTo L0
20:     With Me.cboImageDPI
            'Add to combo box:
30:         .Items.Add("96 dpi (Good quality for smaller file sizes)")
40:         .Items.Add("150 dpi (Good quality for web pages and projectors)")
50:         .Items.Add("220 dpi (Good quality for most printers and displays)")
60:         .Items.Add("330 dpi (Good quality for HD displays)")
70:     End With

80:     'Display setting
        ' CBool turns any nonzero stored value into checked, so both -1 (as saved below) and 1
        ' load as enabled.
        Me.chkEnableImageDpi.Checked = CBool(mGlobal.objGlobalSettings.intEnableImageDpi)
90:     'Display setting
        ' The stored value is a list index, so it only works while the four entries above keep
        ' their order. -1 leaves nothing selected, and a value past 3 raises an error that skips
        ' the rest of this load.
        Me.cboImageDPI.SelectedIndex = mGlobal.objGlobalSettings.intImageDPI
100:    'Control whether controls are enabled or not
        ' Set here because assigning the same Checked value again raises no CheckedChanged event.
        Me.cboImageDPI.Enabled = Me.chkEnableImageDpi.Checked

3940:   'Digital Signature Logo
        lblSignatureLogoSize.Visible = False

3950:   'Digital Signature Logo
        Me.tbSignatureImagePath.Text = mGlobal.objGlobalSettings.strSignatureImagePath
3960:   'Check if input file exists...
        ' An empty or missing path returns False, so no preview or size is shown.
        If My.Computer.FileSystem.FileExists(Me.tbSignatureImagePath.Text) = True Then
3970:       'Show the signature logo
            logoSignature.ImageLocation = Me.tbSignatureImagePath.Text
3980:       'Display the size of the logo
            lblSignatureLogoSize.Text = Me.logoSignature.Width & " x " & Me.logoSignature.Height
3990:       'Show the size of the signature logo
            lblSignatureLogoSize.Visible = True
4000:   End If
4010:   'Digital Signature Date
        Me.chkImprintDateToSignature.Checked = CBool(mGlobal.objGlobalSettings.ImprintDateToSign)
4020:   'Digital Signature Reason
        Me.tbReason.Text = mGlobal.objGlobalSettings.SignatureReason
4030:   'Digital Signature Location
        Me.tbLocation.Text = mGlobal.objGlobalSettings.SignatureLocation

4050:   'Digital Signature
        tbSignaturePath.Text = mGlobal.objGlobalSettings.strSignaturePath
4060:   'Digital Signature
        tbSignaturePassword.Text = mGlobal.objGlobalSettings.strSignaturePassword
4070:   'Digital Signature
        ' The handler is called by hand after this because CheckedChanged does not fire when the
        ' loaded value equals the current one.
        chkAddSignature.Checked = CBool(mGlobal.objGlobalSettings.intAddSignature)

4400:   'Digital Signature
        ' Set the state of controls on the form.
        chkAddSignature_CheckedChanged(Nothing, Nothing)

650:    'Exit this routine gracefully
        Exit Sub
L0:
        'Show the generic error message
660:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.frmSettings_Load")
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:
        'Write error handler:
        On Error GoTo L0
20:
        ' Stores -1 when no entry is selected.
        mGlobal.objGlobalSettings.intImageDPI = Me.cboImageDPI.SelectedIndex
30:
        ' CInt(True) is -1 in Visual Basic, so the stored flag is -1 or 0, not 1 or 0.
        mGlobal.objGlobalSettings.intEnableImageDpi = CInt(Me.chkEnableImageDpi.Checked)

2620:
        mGlobal.objGlobalSettings.strSignatureImagePath = Me.tbSignatureImagePath.Text
2630:   'Save digital signature
        mGlobal.objGlobalSettings.ImprintDateToSign = CInt(Me.chkImprintDateToSignature.Checked)
2640:   'Save digital signature
        mGlobal.objGlobalSettings.SignatureReason = Me.tbReason.Text
2650:   'Save digital signature
        mGlobal.objGlobalSettings.SignatureLocation = Me.tbLocation.Text

2660:
        mGlobal.objGlobalSettings.strSignaturePath = Me.tbSignaturePath.Text
2670:
        mGlobal.objGlobalSettings.strSignaturePassword = Me.tbSignaturePassword.Text
2690:
        mGlobal.objGlobalSettings.intAddSignature = CInt(Me.chkAddSignature.Checked)

330:    'Write INI settings
        ' Runs only after every value above has been copied into the shared settings object.
        Call objGlobalSettings.WriteSettings
360:    'Clear variables
        Err.Clear()
370:    'Close form
        ' Reached only when saving raised no error, so a failed save leaves the dialog open.
        Me.Close()
380:    Exit Sub
L0:
        'Show the generic error message
390:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cmdSave_Click")
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        'Close the form
        Me.Close()
    End Sub

    Private Sub chkEnableImageDpi_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableImageDpi.CheckedChanged
        Me.cboImageDPI.Enabled = chkEnableImageDpi.Checked
    End Sub

    ''' <summary>
    ''' Uses neither sender nor e, so Load can call it with Nothing.
    ''' </summary>
    Private Sub chkAddSignature_CheckedChanged(sender As Object, e As EventArgs) Handles chkAddSignature.CheckedChanged
L4300:  'Control whether controls are enabled or not
        Me.tbSignaturePath.Enabled = Me.chkAddSignature.Checked
L4310:  'Control whether controls are enabled or not
        Me.cbChooseSignatureFile.Enabled = Me.chkAddSignature.Checked
L4320:  'Control whether controls are enabled or not
        Me.cbDeleteSignatureFile.Enabled = Me.chkAddSignature.Checked
L4330:  'Control whether controls are enabled or not
        Me.tbSignaturePassword.Enabled = Me.chkAddSignature.Checked
L4340:  'Control whether controls are enabled or not
        Me.tbSignatureImagePath.Enabled = Me.chkAddSignature.Checked
L4350:  'Control whether controls are enabled or not
        Me.cbChooseImageFile.Enabled = Me.chkAddSignature.Checked
L4360:  'Control whether controls are enabled or not
        Me.cbDeleteImageFile.Enabled = Me.chkAddSignature.Checked
L4370:  'Control whether controls are enabled or not
        Me.tbReason.Enabled = Me.chkAddSignature.Checked
L4380:  'Control whether controls are enabled or not
        Me.tbLocation.Enabled = Me.chkAddSignature.Checked
L4390:  'Control whether controls are enabled or not
        Me.chkImprintDateToSignature.Enabled = Me.chkAddSignature.Checked
    End Sub

    Private Sub cbChooseSignatureFile_Click(sender As Object, e As EventArgs) Handles cbChooseSignatureFile.Click
10:
        'Write error handler:
        On Error GoTo L0
20:
        OpenFileDialog1.Filter = "PFX file (*.pfx)|*.pfx|PKCS 12 file (*.p12)|*.p12|Supported Types|*.pfx;*.p12"
30:     'Set to select the first file type
        ' FilterIndex counts from 1, so 1 is the PFX entry.
        OpenFileDialog1.FilterIndex = 1
40:     'Show the dialog
        If OpenFileDialog1.ShowDialog() = Global.System.Windows.Forms.DialogResult.OK Then
50:         'Check if the file exists
            ' With Multiselect on, FileName holds only the first chosen file. The text box changes
            ' only if that file exists.
            If My.Computer.FileSystem.FileExists(OpenFileDialog1.FileName) = True Then
60:             'Save the file path
                Me.tbSignaturePath.Text = OpenFileDialog1.FileName
70:         End If
80:     End If
90:     Exit Sub
L0:
        'Show the generic error message
100:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbChooseSignatureFile_Click")
    End Sub

    Private Sub cbDeleteSignatureFile_Click(sender As Object, e As EventArgs) Handles cbDeleteSignatureFile.Click
L10:
        ' The settings stay unchanged until Save is clicked.
        Me.tbSignaturePath.Text = ""
    End Sub

    Private Sub cbChooseImageFile_Click(sender As Object, e As EventArgs) Handles cbChooseImageFile.Click
10:
        'Write error handler:
        On Error GoTo L0
20:
        OpenFileDialog1.Filter = "GIF Image (*.gif)|*.gif|JPEG Image (*.jpg)|*.jpg|PNG Image (*.png)|*.png|All Image Files|*.gif;*.jpg;*.png"
30:     'Set to select the PNG file type
        ' Entry 3 of the filter string is PNG.
        OpenFileDialog1.FilterIndex = 3
40:     'Show the dialog
        If OpenFileDialog1.ShowDialog() = Global.System.Windows.Forms.DialogResult.OK Then
50:         'Check if the file exists
            If My.Computer.FileSystem.FileExists(OpenFileDialog1.FileName) = True Then
60:             'Save the file path
                Me.tbSignatureImagePath.Text = OpenFileDialog1.FileName
70:             'Show the signature logo
                logoSignature.ImageLocation = tbSignatureImagePath.Text
80:             'Display the size of the logo
                lblSignatureLogoSize.Text = Me.logoSignature.Width & " x " & Me.logoSignature.Height
                lblSignatureLogoSize.Visible = True
90:         End If
100:    End If
110:    Exit Sub
L0:
        'Show the generic error message
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cbChooseImageFile_Click")
    End Sub

    Private Sub cbDeleteImageFile_Click(sender As Object, e As EventArgs) Handles cbDeleteImageFile.Click
L10:
        Me.tbSignatureImagePath.Text = ""
        logoSignature.ImageLocation = ""
        lblSignatureLogoSize.Text = ""
    End Sub

End Class
