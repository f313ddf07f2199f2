''' <summary>
''' Settings of MBOX to EML Converter: the default folder the EML files are exported to (the folder
''' dialog of each export starts there).
''' </summary>
Public Class fSettings
    Inherits System.Windows.Forms.Form
    Private WithEvents lblFolder As New Label With {.Location = New Point(12, 12), .Size = New Size(360, 18), .Text = "Default export folder:"}
    Private WithEvents txtFolder As New TextBox With {.Location = New Point(12, 32), .Size = New Size(280, 22)}
    Private WithEvents cmdBrowse As New Button With {.Location = New Point(298, 31), .Size = New Size(74, 24), .Text = "Browse..."}
    Private WithEvents cmdSave As New Button With {.Location = New Point(192, 70), .Size = New Size(88, 28), .Text = "Save"}
    Private WithEvents cmdCancel As New Button With {.Location = New Point(284, 70), .Size = New Size(88, 28), .Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Settings"
        Me.ClientSize = New Size(384, 110)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Controls.AddRange(New Control() {lblFolder, txtFolder, cmdBrowse, cmdSave, cmdCancel})
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub fSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtFolder.Text = objUISettings.FolderDestinationFolder
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Using fbd As New FolderBrowserDialog With {.SelectedPath = txtFolder.Text, .ShowNewFolderButton = True}
            If fbd.ShowDialog(Me) = DialogResult.OK Then txtFolder.Text = fbd.SelectedPath
        End Using
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
20:     objUISettings.FolderDestinationFolder = Trim(txtFolder.Text)
30:     objUISettings.SaveUICommon()
40:     Me.DialogResult = DialogResult.OK
50:     Me.Close()
60:     Exit Sub
L0:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdSave_Click")
    End Sub
End Class
