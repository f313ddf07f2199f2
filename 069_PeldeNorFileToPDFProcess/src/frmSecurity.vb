Imports System.Xml
Imports PeldeNor.FileToPDFHelper

''' <summary>
''' Passwords and permissions of a job or of a named template. In settings mode (blnSettingsMode)
''' the values are saved as "&lt;name&gt;.sprofile" in the templates folder; otherwise the caller reads
''' the controls after OK.
''' </summary>
Public Class frmSecurity

    Public TemplateNameToEdit As String = ""
    Public blnSettingsMode As Boolean = False

    Private Sub frmSecurity_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     PanelTemplate.Visible = blnSettingsMode
30:     chkAllowPrinting.Checked = True
40:     chkAllowAccessibility.Checked = True
50:     Dim strFile As String = fncClearEndSlash(mGlobal.GetTemplatesFolder()) & "\" & TemplateNameToEdit & ".sprofile"
60:     If TemplateNameToEdit <> "" AndAlso My.Computer.FileSystem.FileExists(strFile) Then
70:         Dim objSecurity As mSettings.sPDFSecurity = LoadTemplateSecurity(strFile)
80:         tbTemplateName.Text = TemplateNameToEdit
90:         tbTemplateName.ReadOnly = True
100:        With objSecurity
110:            chkRequireOpenPassword.Checked = .blnOpenPassword
120:            tbOpenPassword.Text = .strOpenPassword
130:            chkRestrictPDF.Checked = .blnPermissionsPassword
140:            tbPermissionsPassword.Text = .strPermissionsPassword
150:            chkAllowPrinting.Checked = .blnAllowPrinting
160:            chkAllowChanges.Checked = .blnAllowChanges
170:            chkAllowCopy.Checked = .blnAllowCopy
180:            chkAllowAnnotation.Checked = .blnAllowAnnotation
190:            chkAllowAssembly.Checked = .blnAllowAssembly
200:            chkAllowAccessibility.Checked = .blnAllowAccessibility
210:            chkAllowFormFilling.Checked = .blnAllowFormFilling
220:        End With
230:    End If
240:    Exit Sub
L0:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSecurity.Load")
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
20:     If chkRequireOpenPassword.Checked And tbOpenPassword.Text = "" Then
30:         lblWarning.Text = "Enter the password to open the PDF!"
40:         Exit Sub
50:     End If
60:     If chkRestrictPDF.Checked And tbPermissionsPassword.Text = "" Then
70:         lblWarning.Text = "Enter the permissions password!"
80:         Exit Sub
90:     End If
100:    If blnSettingsMode Then
110:        If Trim(tbTemplateName.Text) = "" Then
120:            lblWarning.Text = "Enter a template name to continue!"
130:            Exit Sub
140:        End If
150:        TemplateNameToEdit = Trim(tbTemplateName.Text)
160:        SaveSecurityTemplate(fncClearEndSlash(mGlobal.GetTemplatesFolder()) & "\" & TemplateNameToEdit & ".sprofile")
170:    End If
180:    Me.DialogResult = DialogResult.OK
190:    Exit Sub
L0:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmSecurity.cmdSave_Click")
    End Sub

    ''' <summary>Writes the template with the element names LoadTemplateSecurity reads.</summary>
    Private Sub SaveSecurityTemplate(ByVal strFile As String)
        Dim docXML As New XmlDocument
        Dim elParent As XmlElement = docXML.CreateElement("SECURITY")
        docXML.AppendChild(docXML.CreateXmlDeclaration("1.0", "utf-8", Nothing))
        docXML.AppendChild(elParent)
        Dim arrValues As String(,) = {
            {"ENABLEREADPASSWORD", CStr(chkRequireOpenPassword.Checked)}, {"READPASSWORD", tbOpenPassword.Text},
            {"ENABLERESTRICTION", CStr(chkRestrictPDF.Checked)}, {"EDITPASSWORD", tbPermissionsPassword.Text},
            {"PRINTING", CStr(chkAllowPrinting.Checked)}, {"CHANGES", CStr(chkAllowChanges.Checked)},
            {"COPYING", CStr(chkAllowCopy.Checked)}, {"ANNOTATIONS", CStr(chkAllowAnnotation.Checked)},
            {"ASSEMBLY", CStr(chkAllowAssembly.Checked)}, {"ACCESSIBILITY", CStr(chkAllowAccessibility.Checked)},
            {"FORMS", CStr(chkAllowFormFilling.Checked)}}
        For i As Integer = 0 To arrValues.GetUpperBound(0)
            Dim elChild As XmlElement = docXML.CreateElement(arrValues(i, 0))
            elChild.InnerText = arrValues(i, 1)
            elParent.AppendChild(elChild)
        Next
        If My.Computer.FileSystem.FileExists(strFile) Then My.Computer.FileSystem.DeleteFile(strFile)
        docXML.Save(strFile)
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
