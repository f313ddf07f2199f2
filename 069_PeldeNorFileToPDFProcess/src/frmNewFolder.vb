Imports PeldeNor.FileToPDFHelper

''' <summary>
''' A watched-folder rule: the folder 002 watches, the file extensions it converts, the output
''' folder and whether the rule is on. For an edit (blnNewFolder False) the caller fills
''' objAutomation first; after OK the caller reads the controls.
''' </summary>
Public Class frmNewFolder

    Public blnNewFolder As Boolean = True
    Public objAutomation As New cAutomation

    Private Sub frmNewFolder_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     If blnNewFolder Then
30:         Me.Text = "Add Folder"
40:         ckhActive.Checked = True
50:     Else
60:         Me.Text = "Edit Folder"
70:         tbSourceFolder.Text = objAutomation.SourceFolder
80:         tbOutputFolder.Text = objAutomation.OutputFolder
90:         ckhActive.Checked = objAutomation.IsActive
100:        objAutomation.Extensions.ToListBox(lbExtensions)
110:    End If
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmNewFolder.Load")
    End Sub

    Private Sub cmdBrowseSource_Click(sender As Object, e As EventArgs) Handles cmdBrowseSource.Click
        Using dlg As New FolderBrowserDialog
            If dlg.ShowDialog() = DialogResult.OK Then tbSourceFolder.Text = dlg.SelectedPath
        End Using
    End Sub

    Private Sub cmdBrowseOutput_Click(sender As Object, e As EventArgs) Handles cmdBrowseOutput.Click
        Using dlg As New FolderBrowserDialog
            If dlg.ShowDialog() = DialogResult.OK Then tbOutputFolder.Text = dlg.SelectedPath
        End Using
    End Sub

    ''' <summary>Adds the typed extension ("docx", ".docx" or "*.docx" all give "docx") once.</summary>
    Private Sub cmdAddExtension_Click(sender As Object, e As EventArgs) Handles cmdAddExtension.Click
        Dim strExt As String = LCase(Trim(tbExtension.Text)).TrimStart("*"c).TrimStart("."c)
        If strExt <> "" AndAlso Not lbExtensions.Items.Contains(strExt) Then lbExtensions.Items.Add(strExt)
        tbExtension.Text = ""
    End Sub

    Private Sub cmdRemoveExtension_Click(sender As Object, e As EventArgs) Handles cmdRemoveExtension.Click
        If lbExtensions.SelectedIndex >= 0 Then lbExtensions.Items.RemoveAt(lbExtensions.SelectedIndex)
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
20:     If Not My.Computer.FileSystem.DirectoryExists(tbSourceFolder.Text) Then
30:         lblWarning.Text = "Choose an existing folder to watch!"
40:         Exit Sub
50:     End If
60:     If Trim(tbOutputFolder.Text) = "" Then
70:         lblWarning.Text = "Choose the output folder!"
80:         Exit Sub
90:     End If
100:    If lbExtensions.Items.Count = 0 Then
110:        lblWarning.Text = "Add at least one file extension!"
120:        Exit Sub
130:    End If
140:    tbSourceFolder.Text = fncClearEndSlash(tbSourceFolder.Text)
150:    tbOutputFolder.Text = fncClearEndSlash(tbOutputFolder.Text)
160:    If Not My.Computer.FileSystem.DirectoryExists(tbOutputFolder.Text) Then My.Computer.FileSystem.CreateDirectory(tbOutputFolder.Text)
170:    Me.DialogResult = DialogResult.OK
180:    Exit Sub
L0:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmNewFolder.cmdSave_Click")
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
