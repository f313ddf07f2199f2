''' <summary>
''' Gathers a base name and an existing destination folder for split PDF files, and reports the
''' outcome through DialogResult, which closes the form when it is shown modally. Invalid input
''' shows a warning label and keeps the form open; only input that passes every check sets OK.
''' </summary>
Public Class frmSplitPdfSettings

    ''' <summary>
    ''' tbFolder changes only when the folder dialog returns OK, so cancelling keeps any earlier
    ''' path.
    ''' </summary>
    Private Sub cbChooseFolder_Click(sender As Object, e As EventArgs) Handles cbChooseFolder.Click
10:      On Error GoTo ErrLabel
20:      FBD.ShowNewFolderButton = True
30:      FBD.Description = "Choose the destination folder to save the split PDF files"
40:      If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
50:          tbFolder.Text = FBD.SelectedPath
60:      End If
70:      Exit Sub
' Erl() returns the numeric line label that failed, which is why each statement carries one.
ErrLabel:
80:      Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cbChooseFolder_Click")

    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first failure, so a blank name such as "  " is reported
    ''' before the folder is checked.
    ''' </summary>
    Private Sub cmdSplit_Click(sender As Object, e As EventArgs) Handles cmdSplit.Click
10:      On Error GoTo ErrLabel

20:      If Trim(tbName.Text) = "" Then
30:          lblWarning.Text = "Generic Name of the PDFs is required."
40:          Exit Sub
50:      End If

60:      If Trim(tbFolder.Text) = "" Then
70:          lblWarning.Text = "Please choose a destination folder Name."
80:          Exit Sub
90:      End If

100:     If Not My.Computer.FileSystem.DirectoryExists(Trim(tbFolder.Text)) Then
110:         lblWarning.Text = "Chosen folder path is invalid!"
120:         Exit Sub
130:     End If


140:     Me.DialogResult = Windows.Forms.DialogResult.OK
150:     Exit Sub
ErrLabel:
160:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cmdSplit_Click")

    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        ' Cancel lets the caller skip splitting.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
