''' <summary>
''' Edits a security template: open password, permissions password and permission flags. In
''' settings mode it edits the named template of objGlobalSettings.Securitys and stores the list;
''' otherwise it shows tmpPDFSecurity and, on OK, hands back the values chosen in tmpPDFSecurity.
''' </summary>
Public Class frmSecurity
    Inherits System.Windows.Forms.Form

    Public TemplateNameToEdit As String = ""
    Public blnSettingsMode As Boolean = False
    Public tmpPDFSecurity As cSecurity = Nothing

    Friend WithEvents lblTemplateName As New Label With {.Text = "Template name:", .Location = New Point(12, 15), .AutoSize = True}
    Friend WithEvents tbTemplateName As New TextBox With {.Location = New Point(150, 12), .Width = 250}
    Friend WithEvents chkRequireOpenPassword As New CheckBox With {.Text = "Require a password to open the document", .Location = New Point(12, 45), .AutoSize = True}
    Friend WithEvents tbOpenPassword As New TextBox With {.Location = New Point(150, 70), .Width = 250, .UseSystemPasswordChar = True}
    Friend WithEvents lblOpenPassword As New Label With {.Text = "Open password:", .Location = New Point(30, 73), .AutoSize = True}
    Friend WithEvents chkRestrictPDF As New CheckBox With {.Text = "Restrict editing and printing (permissions password)", .Location = New Point(12, 105), .AutoSize = True}
    Friend WithEvents tbPermissionsPassword As New TextBox With {.Location = New Point(150, 130), .Width = 250, .UseSystemPasswordChar = True}
    Friend WithEvents lblPermissionsPassword As New Label With {.Text = "Permissions password:", .Location = New Point(30, 133), .AutoSize = True}
    Friend WithEvents chkAllowPrinting As New CheckBox With {.Text = "Allow printing", .Location = New Point(30, 165), .AutoSize = True}
    Friend WithEvents chkAllowQualityPrint As New CheckBox With {.Text = "Allow high quality printing", .Location = New Point(220, 165), .AutoSize = True}
    Friend WithEvents chkAllowChanges As New CheckBox With {.Text = "Allow changes", .Location = New Point(30, 190), .AutoSize = True}
    Friend WithEvents chkAllowCopy As New CheckBox With {.Text = "Allow copying", .Location = New Point(220, 190), .AutoSize = True}
    Friend WithEvents chkAllowAnnotation As New CheckBox With {.Text = "Allow comments", .Location = New Point(30, 215), .AutoSize = True}
    Friend WithEvents chkAllowAssembly As New CheckBox With {.Text = "Allow document assembly", .Location = New Point(220, 215), .AutoSize = True}
    Friend WithEvents chkAllowAccessibility As New CheckBox With {.Text = "Allow accessibility", .Location = New Point(30, 240), .AutoSize = True}
    Friend WithEvents chkAllowFormFilling As New CheckBox With {.Text = "Allow form filling", .Location = New Point(220, 240), .AutoSize = True}
    Friend WithEvents lblWarning As New Label With {.Location = New Point(12, 275), .Size = New Size(390, 18), .ForeColor = Color.DarkRed}
    Friend WithEvents cmdSave As New Button With {.Text = "OK", .Location = New Point(230, 300), .Size = New Size(80, 28)}
    Friend WithEvents cmdExit As New Button With {.Text = "Cancel", .Location = New Point(320, 300), .Size = New Size(80, 28), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Security"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(415, 340)
        Me.CancelButton = cmdExit
        Me.Controls.AddRange(New Control() {lblTemplateName, tbTemplateName, chkRequireOpenPassword, lblOpenPassword, tbOpenPassword,
            chkRestrictPDF, lblPermissionsPassword, tbPermissionsPassword, chkAllowPrinting, chkAllowQualityPrint, chkAllowChanges,
            chkAllowCopy, chkAllowAnnotation, chkAllowAssembly, chkAllowAccessibility, chkAllowFormFilling, lblWarning, cmdSave, cmdExit})
    End Sub

    Private Sub frmSecurity_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     Dim objSecurity As cSecurity = tmpPDFSecurity
30:     If blnSettingsMode Then
40:         tbTemplateName.Text = TemplateNameToEdit
50:         If TemplateNameToEdit <> "" AndAlso objGlobalSettings.Securitys.dicList.ContainsKey(TemplateNameToEdit) Then
60:             objSecurity = objGlobalSettings.Securitys.dicList(TemplateNameToEdit)
70:             tbTemplateName.ReadOnly = True
80:             Me.Text = "Edit Security"
            Else
90:             Me.Text = "New Security"
            End If
        Else
100:        lblTemplateName.Visible = False
110:        tbTemplateName.Visible = False
120:        Me.Text = "Save As Locked PDF"
        End If
130:    If objSecurity Is Nothing Then objSecurity = New cSecurity
140:    With objSecurity
150:        chkRequireOpenPassword.Checked = .blnOpenPassword
160:        tbOpenPassword.Text = .strOpenPassword
170:        chkRestrictPDF.Checked = .blnPermissionsPassword
180:        tbPermissionsPassword.Text = .strPermissionsPassword
190:        chkAllowPrinting.Checked = .blnAllowPrinting
200:        chkAllowQualityPrint.Checked = .blnAllowQualityPrint
210:        chkAllowChanges.Checked = .blnAllowChanges
220:        chkAllowCopy.Checked = .blnAllowCopy
230:        chkAllowAnnotation.Checked = .blnAllowAnnotation
240:        chkAllowAssembly.Checked = .blnAllowAssembly
250:        chkAllowAccessibility.Checked = .blnAllowAccessibility
260:        chkAllowFormFilling.Checked = .blnAllowFormFilling
        End With
270:    EnableControls()
280:    Exit Sub
L0:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSecurity.frmSecurity_Load")
    End Sub

    Private Sub EnableControls()
        tbOpenPassword.Enabled = chkRequireOpenPassword.Checked
        lblOpenPassword.Enabled = chkRequireOpenPassword.Checked
        For Each c As Control In New Control() {tbPermissionsPassword, lblPermissionsPassword, chkAllowPrinting, chkAllowQualityPrint, chkAllowChanges,
                                                 chkAllowCopy, chkAllowAnnotation, chkAllowAssembly, chkAllowAccessibility, chkAllowFormFilling}
            c.Enabled = chkRestrictPDF.Checked
        Next
    End Sub

    Private Sub chk_CheckedChanged(sender As Object, e As EventArgs) Handles chkRequireOpenPassword.CheckedChanged, chkRestrictPDF.CheckedChanged
        EnableControls()
    End Sub

    ''' <summary>A password box that is ticked must not be empty; a template needs a name.</summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
20:     If chkRequireOpenPassword.Checked And tbOpenPassword.Text = "" Then
30:         lblWarning.Text = "Enter the password to open the document."
40:         Exit Sub
        End If
50:     If chkRestrictPDF.Checked And tbPermissionsPassword.Text = "" Then
60:         lblWarning.Text = "Enter the permissions password."
70:         Exit Sub
        End If
80:     Dim objSecurity As New cSecurity
90:     With objSecurity
100:        .TemplateName = Trim(tbTemplateName.Text)
110:        .blnOpenPassword = chkRequireOpenPassword.Checked
120:        .strOpenPassword = tbOpenPassword.Text
130:        .blnPermissionsPassword = chkRestrictPDF.Checked
140:        .strPermissionsPassword = tbPermissionsPassword.Text
150:        .blnAllowPrinting = chkAllowPrinting.Checked
160:        .blnAllowQualityPrint = chkAllowQualityPrint.Checked
170:        .blnAllowChanges = chkAllowChanges.Checked
180:        .blnAllowCopy = chkAllowCopy.Checked
190:        .blnAllowAnnotation = chkAllowAnnotation.Checked
200:        .blnAllowAssembly = chkAllowAssembly.Checked
210:        .blnAllowAccessibility = chkAllowAccessibility.Checked
220:        .blnAllowFormFilling = chkAllowFormFilling.Checked
        End With
230:    If blnSettingsMode Then
240:        If objSecurity.TemplateName = "" Then
250:            lblWarning.Text = "Enter a template name to continue!"
260:            Exit Sub
            End If
270:        If InStr(objSecurity.TemplateName, "|") > 0 Or InStr(objSecurity.TemplateName, ">") > 0 Then
280:            lblWarning.Text = "The name cannot contain | or >."
290:            Exit Sub
            End If
300:        objGlobalSettings.Securitys.dicList(objSecurity.TemplateName) = objSecurity
310:        objGlobalSettings.SaveSecurityTemplates()
320:        TemplateNameToEdit = objSecurity.TemplateName
        End If
330:    tmpPDFSecurity = objSecurity
340:    Me.DialogResult = DialogResult.OK
350:    Exit Sub
L0:
360:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSecurity.cmdSave_Click")
    End Sub

End Class
