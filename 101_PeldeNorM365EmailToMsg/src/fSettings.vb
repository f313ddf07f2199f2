''' <summary>
''' Settings of the M365 Email to MSG Converter: the folder the MSG exports offer first (the
''' destination of the last batch export). OK keeps it in the UI settings.
''' </summary>
Public Class fSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblDestination As New Label With {.Text = "Default destination folder for MSG files:", .AutoSize = True}
    Friend WithEvents tbDestination As New TextBox
    Friend WithEvents cmdBrowse As New Button With {.Text = "Browse..."}
    Friend WithEvents cmdOK As New Button With {.Text = "OK"}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
    Friend WithEvents FBD As New FolderBrowserDialog With {.ShowNewFolderButton = True}

    Public Sub New()
        lblDestination.Location = New Point(12, 12)
        tbDestination.SetBounds(12, 34, 400, 22)
        cmdBrowse.SetBounds(418, 33, 90, 24)
        cmdOK.SetBounds(322, 70, 90, 28)
        cmdCancel.SetBounds(418, 70, 90, 28)
        Me.Controls.AddRange(New Control() {lblDestination, tbDestination, cmdBrowse, cmdOK, cmdCancel})
        Me.ClientSize = New Size(520, 110)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Settings - " & TOOLBARNAME
    End Sub

    Private Sub fSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        tbDestination.Text = objUISettings.FolderDestinationFolder & ""
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        If Directory.Exists(tbDestination.Text) Then FBD.SelectedPath = tbDestination.Text
        If FBD.ShowDialog(Me) = DialogResult.OK Then tbDestination.Text = FBD.SelectedPath
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
10:     On Error GoTo L0
20:     If Trim(tbDestination.Text) <> "" And Not Directory.Exists(Trim(tbDestination.Text)) Then
30:         MsgBox("The folder " & tbDestination.Text & " does not exist.", MsgBoxStyle.Exclamation, APP_TITLE)
40:         Exit Sub
50:     End If
60:     objUISettings.FolderDestinationFolder = Trim(tbDestination.Text)
70:     objUISettings.SaveUICommon()
80:     Me.DialogResult = DialogResult.OK
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSettings.cmdOK_Click")
    End Sub
End Class
