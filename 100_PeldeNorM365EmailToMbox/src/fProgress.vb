''' <summary>
''' The progress window of the exports: its worker runs the mMain routine that WorkMode names (the
''' checked folders of all mailboxes, the chosen folder, or the selected e-mails into an existing
''' MBOX) and shows what the routine reports through ControlWithText. It closes with OK when the
''' worker is done; Cancel stops the routine at its next check.
''' </summary>
Public Class fProgress
    Inherits System.Windows.Forms.Form

    Friend WithEvents BackgroundWorker1 As New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
    Friend WithEvents lblMailbox As New Label With {.AutoEllipsis = True}
    Friend WithEvents lblFolder As New Label With {.AutoEllipsis = True}
    Friend WithEvents pbFolder As New ProgressBar
    Friend WithEvents lblEmail As New Label With {.AutoEllipsis = True}
    Friend WithEvents pbEmail As New ProgressBar
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel"}

    Public Sub New()
        Dim intTop As Integer = 12
        For Each objControl As Control In New Control() {lblMailbox, lblFolder, pbFolder, lblEmail, pbEmail}
            objControl.SetBounds(12, intTop, 560, IIf(TypeOf objControl Is Label, 20, 18))
            intTop += IIf(TypeOf objControl Is Label, 22, 28)
            Me.Controls.Add(objControl)
        Next
        cmdCancel.SetBounds(472, intTop + 4, 100, 28)
        Me.Controls.Add(cmdCancel)
        Me.ClientSize = New Size(584, intTop + 44)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Please wait... Processing - " & TOOLBARNAME
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo GlobalErrHandler
20:     Select Case WorkMode
            Case eBatchMode.eBatchMailboxToMbox
30:             ExportMailboxToMBOXs(BackgroundWorker1, e)
40:         Case eBatchMode.eBatchFolderToMbox
50:             ProcessFolderToMBOX(BackgroundWorker1, e)
60:         Case eBatchMode.eBatchEmailsToMbox
70:             ExportEmailsToExistingMBOX(BackgroundWorker1, e)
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
20:     If Not TypeOf e.UserState Is ControlWithText Then Exit Sub
30:     Dim objState As ControlWithText = e.UserState
40:     Dim lbl As Label = lblEmail, pb As ProgressBar = pbEmail
50:     If objState.InnerProgressBar = ControlWithText.eStatusBar.eFolder Then
60:         lbl = lblFolder : pb = pbFolder
70:         If objState.PstName <> "" Then lblMailbox.Text = objState.PstName
80:     ElseIf objState.PstName <> "" Then
90:         lblFolder.Text = objState.PstName
100:    End If
110:    pb.Maximum = Math.Max(objState.Maximum, 1)
120:    pb.Value = Math.Min(Math.Max(e.ProgressPercentage, 0), pb.Maximum)
130:    lbl.Text = objState.Text
140:    Exit Sub
GlobalErrHandler:
150:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_ProgressChanged")
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Me.DialogResult = IIf(e.Cancelled, DialogResult.Cancel, DialogResult.OK)
        Me.Close()
    End Sub
End Class
