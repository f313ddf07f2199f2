Imports PeldeNor.FileToPDFHelper

''' <summary>
''' Append (action 1): the PDF to add the queued files to, and whether they go in as pages or as
''' attachments. OK sets PDFParameters.ExistingPDFFile.
''' </summary>
Public Class frmAppend

    Private Sub frmAppend_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        optPages.Checked = True
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "PDF files|*.pdf"
            If dlg.ShowDialog() = DialogResult.OK Then tbExistingPdf.Text = dlg.FileName
        End Using
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo L0
20:     If Not My.Computer.FileSystem.FileExists(tbExistingPdf.Text) OrElse Not IsPdfFile(tbExistingPdf.Text) Then
30:         lblWarning.Text = "Choose an existing PDF file!"
40:         Exit Sub
50:     End If
60:     PDFParameters.ExistingPDFFile = tbExistingPdf.Text
70:     Me.DialogResult = DialogResult.OK
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAppend.cmdSave_Click")
    End Sub

End Class
