' Edits or creates a PDF security template that is stored as an XML ".sprofile" file in the
' templates folder. The caller sets TemplateNameToEdit before showing the form. On load, an
' existing file locks the name and fills the controls through LoadTemplateSecurity, while a
' missing file gives blank defaults. The two checkbox handlers enable or disable their dependent
' control groups. Saving validates the name, replaces any file of that name with XML built from
' the controls, and returns OK, and errors in each numbered routine go to subGlobalErrorHandler
' with the failing statement's position.
Imports System.Xml

Public Class frmSecurity

    ''' <summary>
    ''' Filled only in Load when an existing template is opened; SaveSecurityTemplate builds its own
    ''' local copy from the controls instead of reading this field.
    ''' </summary>
    Private PDFSecurity As PdfProtectHelper.mSecurityWatermark.sPDFSecurity
    ''' <summary>
    ''' Input and output: before showing, an empty or unknown name means a new template; after a
    ''' successful save it holds the trimmed name that was written.
    ''' </summary>
    Public TemplateNameToEdit As String = ""

    ''' <summary>
    ''' A blank or all-space name shows the warning and leaves the dialog open. Otherwise any
    ''' same-named file is deleted and rewritten, so saving an edited template overwrites it in
    ''' place. For example, " Invoices " becomes Invoices.sprofile.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo err_cmd

40:     If Trim(Me.tbTemplateName.Text) = "" Then
50:         Me.lblWarning.Text = "Enter a template name to continue!"
60:         Exit Sub
        End If
        'save template to dir
80:     Dim TemplateFile As String = ""

90:     TemplateNameToEdit = Trim(Me.tbTemplateName.Text)

100:    TemplateFile = fncClearEndSlash(GetTemplatesFolder()) & "\" & TemplateNameToEdit & ".sprofile"
110:    If My.Computer.FileSystem.FileExists(TemplateFile) = True Then
120:        My.Computer.FileSystem.DeleteFile(TemplateFile)
        End If

130:    SaveSecurityTemplate(TemplateFile)

160:    Me.DialogResult = Windows.Forms.DialogResult.OK     '  allows for saving of template
170:    Exit Sub

' Reached from any failing statement above; the form stays open because DialogResult is only set
' after the save call.
err_cmd:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSecurity.cmdSave_Click")
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        ' Closes the modal dialog without writing anything, so the caller can tell a cancel from a
        ' save.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub chkRequireOpenPassword_CheckedChanged(sender As Object, e As EventArgs) Handles chkRequireOpenPassword.CheckedChanged
        Call OpenPasswordControls(Me.chkRequireOpenPassword.Checked)
    End Sub

    ''' <summary>
    ''' Switches the open-password group on or off as a unit. The text is kept when disabled, so a
    ''' typed password survives unchecking and is still written by SaveSecurityTemplate.
    ''' </summary>
    Private Sub OpenPasswordControls(blnEnable As Boolean)
        Me.tbOpenPassword.Enabled = blnEnable
        Me.lblOpenPassword.Enabled = blnEnable
        Me.lblOpenPasswordInfo.Enabled = blnEnable
        Me.pb1.Enabled = blnEnable
    End Sub

    Private Sub chkRestrictPDF_CheckedChanged(sender As Object, e As EventArgs) Handles chkRestrictPDF.CheckedChanged
        Call MasterPasswordControls(Me.chkRestrictPDF.Checked)
    End Sub

    ''' <summary>
    ''' Switches the permissions password and all seven permission checkboxes together. Disabling
    ''' does not clear them, so their states are saved even when restriction is off.
    ''' </summary>
    Private Sub MasterPasswordControls(blnEnable As Boolean)
        Me.lblPermissionsPassword.Enabled = blnEnable
        Me.lblPermissionsPasswordInfo.Enabled = blnEnable
        Me.chkAllowPrinting.Enabled = blnEnable
        Me.chkAllowChanges.Enabled = blnEnable
        Me.chkAllowCopy.Enabled = blnEnable
        Me.tbPermissionsPassword.Enabled = blnEnable
        Me.pb2.Enabled = blnEnable
        Me.chkAllowAnnotation.Enabled = blnEnable
        Me.chkAllowAssembly.Enabled = blnEnable
        Me.chkAllowAccessibility.Enabled = blnEnable
        Me.chkAllowFormFilling.Enabled = blnEnable
    End Sub


    ''' <summary>
    ''' With an existing file the name box is made read-only, so saving writes back to the same file
    ''' and cannot rename it. A missing file, including an empty name that builds ".sprofile", falls
    ''' through to defaults.
    ''' </summary>
    Private Sub frmSecurity_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo frmSecurity_Err

20:     Me.PanelCurrentTemplate.Visible = True
30:     Me.tbTemplateName.Text = TemplateNameToEdit

40:     Dim TemplateFile As String = ""
50:     TemplateFile = fncClearEndSlash(GetTemplatesFolder()) & "\" & TemplateNameToEdit & ".sprofile"

60:     If My.Computer.FileSystem.FileExists(TemplateFile) = True Then
70:         Me.tbTemplateName.ReadOnly = True
80:         Me.tbTemplateName.BackColor = SystemColors.Info
90:         Me.lblSecurity.Text = "Edit Security"
            'load settings
100:        Me.PDFSecurity = LoadTemplateSecurity(TemplateFile)

110:        Me.chkRequireOpenPassword.Checked = Me.PDFSecurity.blnOpenPassword
120:        Me.tbOpenPassword.Text = Me.PDFSecurity.strOpenPassword
130:        Me.chkRestrictPDF.Checked = Me.PDFSecurity.blnPermissionsPassword
140:        Me.tbPermissionsPassword.Text = Me.PDFSecurity.strPermissionsPassword
150:        Me.chkAllowPrinting.Checked = Me.PDFSecurity.blnAllowPrinting
160:        Me.chkAllowChanges.Checked = Me.PDFSecurity.blnAllowChanges
170:        Me.chkAllowCopy.Checked = Me.PDFSecurity.blnAllowCopy
180:        Me.chkAllowAnnotation.Checked = Me.PDFSecurity.blnAllowAnnotation
190:        Me.chkAllowAssembly.Checked = Me.PDFSecurity.blnAllowAssembly
200:        Me.chkAllowAccessibility.Checked = Me.PDFSecurity.blnAllowAccessibility
210:        Me.chkAllowFormFilling.Checked = Me.PDFSecurity.blnAllowFormFilling

220:        Call OpenPasswordControls(Me.chkRequireOpenPassword.Checked)
230:        Call MasterPasswordControls(Me.chkRestrictPDF.Checked)
        Else
250:        Me.lblSecurity.Text = "New Security"
260:        Call LoadDefaultparametersToControls()
        End If
280:    Me.tbTemplateName.Focus()
290:    Exit Sub
' Load errors are reported and the form still opens with whatever controls were filled before the
' failure.
frmSecurity_Err:
300:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSecurity.frmSecurity_Load")
    End Sub

    ''' <summary>
    ''' Resets the form to a new, unrestricted template: both passwords blank and every permission
    ''' unchecked.
    ''' </summary>
    Private Sub LoadDefaultparametersToControls()
10:     On Error GoTo err_LoadDefaultparametersToControls

20:     Me.chkRequireOpenPassword.Checked = False
30:     Me.tbOpenPassword.Text = ""
40:     Me.chkRestrictPDF.Checked = False
50:     Me.tbPermissionsPassword.Text = ""
60:     Me.chkAllowPrinting.Checked = False
70:     Me.chkAllowChanges.Checked = False
80:     Me.chkAllowCopy.Checked = False
90:     Me.chkAllowAnnotation.Checked = False
100:    Me.chkAllowAssembly.Checked = False
110:    Me.chkAllowAccessibility.Checked = False
120:    Me.chkAllowFormFilling.Checked = False

        ' These calls are needed because CheckedChanged does not fire when Checked is set to the
        ' value it already has, so disabled-by-default controls would otherwise stay in their
        ' designer state.
        Call OpenPasswordControls(Me.chkRequireOpenPassword.Checked)
        Call MasterPasswordControls(Me.chkRestrictPDF.Checked)

130:    Exit Sub
err_LoadDefaultparametersToControls:
140:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSecurity_LoadDefaultparametersToControls")

    End Sub

    ''' <summary>
    ''' Serialises the controls, not the PDFSecurity field, into a root F2PDF element with eleven
    ''' children in fixed order. Booleans go through CInt, so True is written as "-1" and False as
    ''' "0". Passwords are stored as plain element text exactly as typed. The root is attached only
    ''' after all children are added, and Save overwrites the target path.
    ''' </summary>
    Private Sub SaveSecurityTemplate(strTemplateFile As String)
10:     On Error GoTo err_SaveTemplate
20:     Dim Pdoc As New XmlDocument()
        'really need a root element so JQUERY classes like getElementsByTagName work!!
30:     Dim Root As XmlElement
40:     Dim node As XmlElement
50:     Dim PDFSecurity As New PdfProtectHelper.mSecurityWatermark.sPDFSecurity

        ' *** Populate Security object from controls
60:     PDFSecurity.blnOpenPassword = Me.chkRequireOpenPassword.Checked
70:     PDFSecurity.strOpenPassword = Me.tbOpenPassword.Text
80:     PDFSecurity.blnPermissionsPassword = Me.chkRestrictPDF.Checked
90:     PDFSecurity.strPermissionsPassword = Me.tbPermissionsPassword.Text
100:    PDFSecurity.blnAllowPrinting = Me.chkAllowPrinting.Checked
110:    PDFSecurity.blnAllowChanges = Me.chkAllowChanges.Checked
120:    PDFSecurity.blnAllowCopy = Me.chkAllowCopy.Checked
130:    PDFSecurity.blnAllowAnnotation = Me.chkAllowAnnotation.Checked
140:    PDFSecurity.blnAllowAssembly = Me.chkAllowAssembly.Checked
150:    PDFSecurity.blnAllowAccessibility = Me.chkAllowAccessibility.Checked
160:    PDFSecurity.blnAllowFormFilling = Me.chkAllowFormFilling.Checked

        ' **** Add PDFSecurity object properties to xml and save 
170:    Pdoc.AppendChild(Pdoc.CreateProcessingInstruction("xml", "version=""1.0"""))
180:    Root = Pdoc.CreateElement("F2PDF")

190:    node = Pdoc.CreateElement("ENABLEREADPASSWORD")
200:    node.InnerText = CStr(CInt(PDFSecurity.blnOpenPassword))
210:    Root.AppendChild(node)
220:    node = Pdoc.CreateElement("READPASSWORD")
230:    node.InnerText = PDFSecurity.strOpenPassword
240:    Root.AppendChild(node)
250:    node = Pdoc.CreateElement("ENABLERESTRICTION")
260:    node.InnerText = CStr(CInt(PDFSecurity.blnPermissionsPassword))
270:    Root.AppendChild(node)
280:    node = Pdoc.CreateElement("EDITPASSWORD")
290:    node.InnerText = PDFSecurity.strPermissionsPassword
300:    Root.AppendChild(node)
310:    node = Pdoc.CreateElement("PRINTING")
320:    node.InnerText = CStr(CInt(PDFSecurity.blnAllowPrinting))
330:    Root.AppendChild(node)
340:    node = Pdoc.CreateElement("CHANGES")
350:    node.InnerText = CStr(CInt(PDFSecurity.blnAllowChanges))
360:    Root.AppendChild(node)
370:    node = Pdoc.CreateElement("COPYING")
380:    node.InnerText = CStr(CInt(PDFSecurity.blnAllowCopy))
390:    Root.AppendChild(node)
400:    node = Pdoc.CreateElement("ANNOTATIONS")
410:    node.InnerText = CStr(CInt(PDFSecurity.blnAllowAnnotation))
420:    Root.AppendChild(node)
430:    node = Pdoc.CreateElement("ASSEMBLY")
440:    node.InnerText = CStr(CInt(PDFSecurity.blnAllowAssembly))
450:    Root.AppendChild(node)
460:    node = Pdoc.CreateElement("ACCESSIBILITY")
470:    node.InnerText = CStr(CInt(PDFSecurity.blnAllowAccessibility))
480:    Root.AppendChild(node)
490:    node = Pdoc.CreateElement("FORMS")
500:    node.InnerText = CStr(CInt(PDFSecurity.blnAllowFormFilling))
510:    Root.AppendChild(node)
520:    Pdoc.AppendChild(Root)

530:    Pdoc.Save(strTemplateFile)
540:    Exit Sub
' Failures in building or writing the XML are reported here and not raised back to cmdSave_Click.
err_SaveTemplate:
550:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSecurity.SaveTemplate")
    End Sub

    ''' <summary>
    ''' Copies a supplied settings structure into the controls with the same field mapping as the
    ''' edit path in Load. It then resyncs the enabled state for the reason given in
    ''' LoadDefaultparametersToControls.
    ''' </summary>
    Private Sub LoadSettingsFromParameters(PDFSecurity As mSecurityWatermark.sPDFSecurity)
        On Error GoTo err_LoadSettingsFromParameters

30:     Me.chkRequireOpenPassword.Checked = PDFSecurity.blnOpenPassword
40:     Me.tbOpenPassword.Text = PDFSecurity.strOpenPassword
50:     Me.chkRestrictPDF.Checked = PDFSecurity.blnPermissionsPassword
60:     Me.tbPermissionsPassword.Text = PDFSecurity.strPermissionsPassword
70:     Me.chkAllowPrinting.Checked = PDFSecurity.blnAllowPrinting
80:     Me.chkAllowChanges.Checked = PDFSecurity.blnAllowChanges
90:     Me.chkAllowCopy.Checked = PDFSecurity.blnAllowCopy
100:    Me.chkAllowAnnotation.Checked = PDFSecurity.blnAllowAnnotation
110:    Me.chkAllowAssembly.Checked = PDFSecurity.blnAllowAssembly
120:    Me.chkAllowAccessibility.Checked = PDFSecurity.blnAllowAccessibility
130:    Me.chkAllowFormFilling.Checked = PDFSecurity.blnAllowFormFilling

150:    Call OpenPasswordControls(Me.chkRequireOpenPassword.Checked)
160:    Call MasterPasswordControls(Me.chkRestrictPDF.Checked)

600:    Exit Sub
' Reports the failure; controls already assigned keep their new values.
err_LoadSettingsFromParameters:
610:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmSecurity.LoadSettingsFromParameters")
    End Sub


End Class
