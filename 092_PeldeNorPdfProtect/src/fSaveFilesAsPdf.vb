Imports PeldeNor.PdfProtectHelper

''' <summary>
''' Options of "Reprocess PDFs": where the protected files go (in place, in place with a backup, or
''' a destination folder) and which security profile is applied; profiles are made and edited with
''' frmSecurity. OK stores the choices in objGlobalSettings.
''' </summary>
Public Class fSaveFilesAsPdf
    Inherits Form

    Friend WithEvents grpOutput As New GroupBox With {.Text = "Output", .Location = New Point(12, 12), .Size = New Size(460, 130)}
    Friend WithEvents optInPlace As New RadioButton With {.Text = "Replace the original PDF files", .Location = New Point(12, 22), .AutoSize = True}
    Friend WithEvents optInPlaceBackup As New RadioButton With {.Text = "Replace the originals, keeping a copy named ""<name>-backup.pdf""", .Location = New Point(12, 46), .AutoSize = True}
    Friend WithEvents optFolder As New RadioButton With {.Text = "Save to folder:", .Location = New Point(12, 70), .AutoSize = True}
    Friend WithEvents txtFolder As New TextBox With {.Location = New Point(30, 96), .Width = 340}
    Friend WithEvents cmdBrowse As New Button With {.Text = "Browse...", .Location = New Point(376, 94), .Size = New Size(75, 24)}
    Friend WithEvents grpSecurity As New GroupBox With {.Text = "Security profile", .Location = New Point(12, 150), .Size = New Size(460, 60)}
    Friend WithEvents cboSecurity As New ComboBox With {.Location = New Point(12, 24), .Width = 260, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents cmdNewSecurity As New Button With {.Text = "New...", .Location = New Point(282, 22), .Size = New Size(80, 24)}
    Friend WithEvents cmdEditSecurity As New Button With {.Text = "Edit...", .Location = New Point(370, 22), .Size = New Size(80, 24)}
    Friend WithEvents lblWarning As New Label With {.Location = New Point(12, 218), .Size = New Size(300, 30), .ForeColor = Color.DarkRed}
    Friend WithEvents cmdOK As New Button With {.Text = "Protect", .Location = New Point(312, 220), .Size = New Size(75, 26)}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(397, 220), .Size = New Size(75, 26), .DialogResult = DialogResult.Cancel}
    Friend WithEvents FBD As New FolderBrowserDialog

    Public Sub New()
        Me.Text = "Protect PDF Files"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(484, 256)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        grpOutput.Controls.AddRange(New Control() {optInPlace, optInPlaceBackup, optFolder, txtFolder, cmdBrowse})
        grpSecurity.Controls.AddRange(New Control() {cboSecurity, cmdNewSecurity, cmdEditSecurity})
        Me.Controls.AddRange(New Control() {grpOutput, grpSecurity, lblWarning, cmdOK, cmdCancel})
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub fSaveFilesAsPdf_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo ErrorHandler
20:     Select Case objGlobalSettings.intOutputChoice
            Case 1 : optInPlaceBackup.Checked = True
            Case 2 : optFolder.Checked = True
            Case Else : optInPlace.Checked = True
        End Select
30:     txtFolder.Text = If(objGlobalSettings.FolderDestinationFolder, "")
40:     LoadSecurityTemplates(objGlobalSettings.strSecurityTemplate)
50:     Exit Sub
ErrorHandler:
60:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSaveFilesAsPdf.Load")
    End Sub

    ''' <summary>Lists the .sprofile files of the templates folder and selects strSelect.</summary>
    Public Sub LoadSecurityTemplates(ByVal strSelect As String)
10:     On Error GoTo ErrorHandler
20:     cboSecurity.Items.Clear()
30:     For Each strFile As String In System.IO.Directory.GetFiles(GetTemplatesFolder(), "*" & CONST_SECURITY_TEMPLATE_EXTENSION)
40:         cboSecurity.Items.Add(System.IO.Path.GetFileNameWithoutExtension(strFile))
50:     Next
60:     If cboSecurity.Items.Contains(If(strSelect, "")) Then
70:         cboSecurity.SelectedItem = strSelect
80:     ElseIf cboSecurity.Items.Count > 0 Then
90:         cboSecurity.SelectedIndex = 0
100:    End If
110:    Exit Sub
ErrorHandler:
120:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSaveFilesAsPdf.LoadSecurityTemplates")
    End Sub

    Private Sub optFolder_CheckedChanged(sender As Object, e As EventArgs) Handles optFolder.CheckedChanged
        txtFolder.Enabled = optFolder.Checked
        cmdBrowse.Enabled = optFolder.Checked
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        FBD.Description = "Choose the folder for the protected PDF files."
        If FBD.ShowDialog() = DialogResult.OK Then txtFolder.Text = FBD.SelectedPath
    End Sub

    Private Sub cmdNewSecurity_Click(sender As Object, e As EventArgs) Handles cmdNewSecurity.Click
        EditSecurityTemplate("")
    End Sub

    Private Sub cmdEditSecurity_Click(sender As Object, e As EventArgs) Handles cmdEditSecurity.Click
        If cboSecurity.SelectedIndex >= 0 Then EditSecurityTemplate(CStr(cboSecurity.SelectedItem))
    End Sub

    Private Sub EditSecurityTemplate(ByVal strName As String)
10:     On Error GoTo ErrorHandler
20:     Dim frm As New frmSecurity
30:     frm.TemplateNameToEdit = strName
40:     If frm.ShowDialog(Me) = DialogResult.OK Then
50:         LoadSecurityTemplates(frm.TemplateNameToEdit)
60:     End If
70:     frm.Dispose()
80:     Exit Sub
ErrorHandler:
90:     mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSaveFilesAsPdf.EditSecurityTemplate")
    End Sub

    ''' <summary>
    ''' A profile that sets a password must be chosen, and with "Save to folder" the folder must
    ''' exist; otherwise the dialog stays open with a warning.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo ErrorHandler
20:     If cboSecurity.SelectedIndex < 0 Then
30:         lblWarning.Text = "Choose or create a security profile."
40:         Exit Sub
50:     End If
60:     If Not IsPasswordApplied(LoadTemplateSecurity(fncClearEndSlash(GetTemplatesFolder()) & "\" & CStr(cboSecurity.SelectedItem) & CONST_SECURITY_TEMPLATE_EXTENSION)) Then
70:         lblWarning.Text = "The profile sets no password: edit it first."
80:         Exit Sub
90:     End If
100:    If optFolder.Checked AndAlso Not My.Computer.FileSystem.DirectoryExists(txtFolder.Text) Then
110:        lblWarning.Text = "Choose an existing destination folder."
120:        Exit Sub
130:    End If

140:    objGlobalSettings.intOutputChoice = If(optFolder.Checked, 2, If(optInPlaceBackup.Checked, 1, 0))
150:    objGlobalSettings.FolderDestinationFolder = txtFolder.Text
160:    objGlobalSettings.strSecurityTemplate = CStr(cboSecurity.SelectedItem)
170:    objGlobalSettings.WriteSettings()
180:    Me.DialogResult = DialogResult.OK
190:    Exit Sub
ErrorHandler:
200:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSaveFilesAsPdf.cmdOK_Click")
    End Sub
End Class
