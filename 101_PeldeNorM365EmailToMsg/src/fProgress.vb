''' <summary>
''' The progress window of the MSG exports: its worker runs the mMain routine that WorkMode names
''' (the checked folders of all mailboxes, the chosen folder, or the checked e-mails) and shows what
''' the routine reports: a text for the folder being worked on, a ProgressDialogUpdate for each
''' e-mail. It closes with OK when the worker is done; Cancel stops the routine at its next check.
''' </summary>
Public Class fProgress
    Inherits System.Windows.Forms.Form

    Friend WithEvents BackgroundWorker1 As New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
    Friend WithEvents lblFolder As New Label With {.AutoEllipsis = True}
    Friend WithEvents lblEmail As New Label With {.AutoEllipsis = True}
    Friend WithEvents pbEmail As New ProgressBar
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel"}

    Public Sub New()
        lblFolder.SetBounds(12, 12, 560, 20)
        lblEmail.SetBounds(12, 36, 560, 20)
        pbEmail.SetBounds(12, 60, 560, 18)
        cmdCancel.SetBounds(472, 88, 100, 28)
        Me.Controls.AddRange(New Control() {lblFolder, lblEmail, pbEmail, cmdCancel})
        Me.ClientSize = New Size(584, 128)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Please wait... Processing - " & TOOLBARNAME
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo GlobalErrHandler
20:     Select Case WorkMode
            Case eBatchMode.eBatchAccountToMsg
30:             ExportMailboxToMsgs(BackgroundWorker1, e)
40:         Case eBatchMode.eBatchFolderToMsg
50:             ProcessFolderToMsg(BackgroundWorker1, e)
60:         Case eBatchMode.eBatchEmailsToMsg
70:             ExportEmailsToMsgFiles(BackgroundWorker1, e)
80:     End Select
90:     Exit Sub
GlobalErrHandler:
100:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_DoWork")
    End Sub

    Private Sub fProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        BackgroundWorker1.CancelAsync()
        cmdCancel.Enabled = False
        lblEmail.Text = "Cancelling ..."
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
10:     On Error GoTo GlobalErrHandler
20:     If TypeOf e.UserState Is String Then
30:         lblFolder.Text = e.UserState
40:     ElseIf TypeOf e.UserState Is ProgressDialogUpdate Then
50:         Dim objState As ProgressDialogUpdate = e.UserState
60:         pbEmail.Maximum = Math.Max(objState.Maximum, 1)
70:         pbEmail.Value = Math.Min(Math.Max(e.ProgressPercentage, 0), pbEmail.Maximum)
80:         lblEmail.Text = objState.Text
90:     End If
100:    Exit Sub
GlobalErrHandler:
110:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_ProgressChanged")
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Me.DialogResult = IIf(e.Cancelled, DialogResult.Cancel, DialogResult.OK)
        Me.Close()
    End Sub
End Class
