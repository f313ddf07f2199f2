''' <summary>
''' Options of "Remove Attachments...": every attachment, those with given extensions or those whose
''' name holds a keyword; and whether files still needing a password are left out. OK stores them.
''' </summary>
Public Class fSaveFilesAsPdf
    Inherits Form

    Friend WithEvents grpFilter As New GroupBox With {.Text = "Remove", .Location = New Point(12, 12), .Size = New Size(420, 110)}
    Friend WithEvents optAll As New RadioButton With {.Text = "All attachments", .Location = New Point(12, 22), .AutoSize = True}
    Friend WithEvents optExtensions As New RadioButton With {.Text = "Attachments with the extensions:", .Location = New Point(12, 48), .AutoSize = True}
    Friend WithEvents txtExtensions As New TextBox With {.Location = New Point(240, 46), .Width = 168}
    Friend WithEvents optName As New RadioButton With {.Text = "Attachments whose name contains:", .Location = New Point(12, 76), .AutoSize = True}
    Friend WithEvents txtName As New TextBox With {.Location = New Point(240, 74), .Width = 168}
    Friend WithEvents chkIgnorePassword As New CheckBox With {.Text = "Skip password-protected PDF files", .Location = New Point(12, 130), .AutoSize = True}
    Friend WithEvents lblWarning As New Label With {.Location = New Point(12, 160), .Size = New Size(250, 30), .ForeColor = Color.DarkRed}
    Friend WithEvents cmdOK As New Button With {.Text = "Remove", .Location = New Point(272, 160), .Size = New Size(75, 26)}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(357, 160), .Size = New Size(75, 26), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Remove Attachments"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(444, 196)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        grpFilter.Controls.AddRange(New Control() {optAll, optExtensions, txtExtensions, optName, txtName})
        Me.Controls.AddRange(New Control() {grpFilter, chkIgnorePassword, lblWarning, cmdOK, cmdCancel})
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub fSaveFilesAsPdf_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Select Case objGlobalSettings.intFilter
            Case 1 : optExtensions.Checked = True
            Case 2 : optName.Checked = True
            Case Else : optAll.Checked = True
        End Select
        txtExtensions.Text = objGlobalSettings.FilterExtensions & ""
        txtName.Text = objGlobalSettings.FilterName & ""
        chkIgnorePassword.Checked = objGlobalSettings.intIgnorePassword <> 0
    End Sub

    ''' <summary>A chosen filter needs its text; otherwise the dialog stays open with a warning.</summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo L0
20:     If optExtensions.Checked AndAlso Trim(txtExtensions.Text) = "" Then
30:         lblWarning.Text = "Enter the extensions, e.g. exe; js"
40:         Exit Sub
50:     End If
60:     If optName.Checked AndAlso Trim(txtName.Text) = "" Then
70:         lblWarning.Text = "Enter the text the names contain."
80:         Exit Sub
90:     End If
100:    objGlobalSettings.intFilter = If(optName.Checked, 2, If(optExtensions.Checked, 1, 0))
110:    objGlobalSettings.FilterExtensions = Trim(txtExtensions.Text)
120:    objGlobalSettings.FilterName = Trim(txtName.Text)
130:    objGlobalSettings.intIgnorePassword = If(chkIgnorePassword.Checked, 1, 0)
140:    objGlobalSettings.WriteSettings()
150:    Me.DialogResult = DialogResult.OK
160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSaveFilesAsPdf.cmdOK_Click")
    End Sub
End Class
