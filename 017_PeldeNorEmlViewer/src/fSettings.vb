''' <summary>
''' Settings of the EML Viewer: how the folder's emails are listed (as files or as emails), the
''' preview layout and the default export folder. Save closes with Retry, which makes the main
''' form read the settings again and relist the folder.
''' </summary>
Public Class fSettings
    Inherits System.Windows.Forms.Form
    Private WithEvents rbEmails As New RadioButton With {.Location = New Point(12, 12), .Size = New Size(360, 22), .Text = "List the emails of a folder with their headers"}
    Private WithEvents rbFiles As New RadioButton With {.Location = New Point(12, 36), .Size = New Size(360, 22), .Text = "List the .eml files of a folder as files"}
    Private WithEvents chkVertical As New CheckBox With {.Location = New Point(12, 66), .Size = New Size(360, 22), .Text = "Show the preview beside the list"}
    Private WithEvents lblFolder As New Label With {.Location = New Point(12, 98), .Size = New Size(360, 18), .Text = "Default export folder:"}
    Private WithEvents txtFolder As New TextBox With {.Location = New Point(12, 118), .Size = New Size(280, 22)}
    Private WithEvents cmdBrowse As New Button With {.Location = New Point(298, 117), .Size = New Size(74, 24), .Text = "Browse..."}
    Private WithEvents cmdSave As New Button With {.Location = New Point(192, 156), .Size = New Size(88, 28), .Text = "Save"}
    Private WithEvents cmdCancel As New Button With {.Location = New Point(284, 156), .Size = New Size(88, 28), .Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Settings"
        Me.ClientSize = New Size(384, 196)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Controls.AddRange(New Control() {rbEmails, rbFiles, chkVertical, lblFolder, txtFolder, cmdBrowse, cmdSave, cmdCancel})
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub fSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     rbFiles.Checked = (objUISettings.intQueueListInfo <> 0)
30:     rbEmails.Checked = Not rbFiles.Checked
40:     chkVertical.Checked = objUISettings.blnVerticalPreview
50:     txtFolder.Text = objUISettings.strDestinationFolder
60:     Exit Sub
L0:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.Load")
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Using fbd As New FolderBrowserDialog With {.SelectedPath = txtFolder.Text, .ShowNewFolderButton = True}
            If fbd.ShowDialog(Me) = DialogResult.OK Then txtFolder.Text = fbd.SelectedPath
        End Using
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
20:     objUISettings.intQueueListInfo = If(rbFiles.Checked, 1, 0)
30:     objUISettings.blnVerticalPreview = chkVertical.Checked
40:     objUISettings.strDestinationFolder = Trim(txtFolder.Text)
50:     objUISettings.SaveUICommon()
60:     Me.DialogResult = DialogResult.Retry
70:     Me.Close()
80:     Exit Sub
L0:
90:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdSave_Click")
    End Sub
End Class
