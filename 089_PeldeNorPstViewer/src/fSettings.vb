''' <summary>
''' Settings of the PST Viewer: emails listed per page in the folder view and their order, column sorting, reordering
''' by drag and drop, and the default export folder (cSettings, cUISettings).
''' </summary>
Public Class fSettings
    Inherits System.Windows.Forms.Form
    Private ReadOnly cmbPerPage As New ComboBox With {.Location = New Point(160, 12), .Width = 100, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly chkNewestFirst As New CheckBox With {.Location = New Point(270, 12), .Size = New Size(110, 22), .Text = "Newest first"}
    Private ReadOnly chkSorting As New CheckBox With {.Location = New Point(12, 44), .Size = New Size(360, 22), .Text = "Sort the list by a click on a column header"}
    Private ReadOnly chkDragDrop As New CheckBox With {.Location = New Point(12, 68), .Size = New Size(360, 22), .Text = "Reorder the emails by drag and drop"}
    Private ReadOnly txtFolder As New TextBox With {.Location = New Point(12, 118), .Size = New Size(280, 22)}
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
        cmbPerPage.Items.AddRange(New Object() {"100", "250", "500", "1000"})
        Me.Controls.AddRange(New Control() {New Label With {.Location = New Point(12, 15), .AutoSize = True, .Text = "Emails per page:"}, cmbPerPage, chkNewestFirst, chkSorting, chkDragDrop,
                                            New Label With {.Location = New Point(12, 98), .AutoSize = True, .Text = "Default export folder:"}, txtFolder, cmdBrowse, cmdSave, cmdCancel})
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub fSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     cmbPerPage.SelectedIndex = Math.Max(0, Math.Min(3, objGlobalSettings.intEmailsPerPage))
25:     chkNewestFirst.Checked = (objGlobalSettings.intEmailsListingInFolderView <> 0)
30:     chkSorting.Checked = (objGlobalSettings.intAllowColumnSorting <> 0)
40:     chkDragDrop.Checked = (objGlobalSettings.intAllowReorderingDragDrop <> 0)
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
20:     objGlobalSettings.intEmailsPerPage = cmbPerPage.SelectedIndex
25:     objGlobalSettings.intEmailsListingInFolderView = If(chkNewestFirst.Checked, 1, 0)
30:     objGlobalSettings.intAllowColumnSorting = If(chkSorting.Checked, 1, 0)
40:     objGlobalSettings.intAllowReorderingDragDrop = If(chkDragDrop.Checked, 1, 0)
50:     objGlobalSettings.WriteSettings()
60:     objUISettings.strDestinationFolder = Trim(txtFolder.Text)
70:     objUISettings.SaveUICommon()
80:     Me.DialogResult = DialogResult.OK
90:     Me.Close()
100:    Exit Sub
L0:
110:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSettings.cmdSave_Click")
    End Sub
End Class
