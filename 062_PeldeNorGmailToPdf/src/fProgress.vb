''' <summary>
''' The progress window of the exports: its worker takes the chosen watermark, security and Bates
''' templates (InitializeWatermarkSecurity), runs the mMain routine that WorkMode names (the
''' selected e-mails, one e-mail, the checked folders of all accounts, or the basket, each saved as
''' PDF) and shows what the routine reports through ControlWithText. It closes with OK when the
''' worker is done, and Cancel stops the routine at its next check.
''' </summary>
Public Class fProgress

    ''' <summary>The search constraint handed to ProcessMailboxToPdf (fMain.subSaveImapAccountsToPdfs).</summary>
    Public SQL As String = ""

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo GlobalErrHandler
        InitializeWatermarkSecurity()
        ' Bates numbers start again from the template's start number in each run.
        PDFBates.intNextNumber = 0
20:     Select Case WorkMode
            Case eBatchMode.eBatchPstToPDF
30:             ProcessMailboxToPdf(BackgroundWorker1, e, SQL)
40:         Case eBatchMode.eSingleEmailToPDF
50:             ProcessEmailToPdf(BackgroundWorker1, e)
60:         Case eBatchMode.eBatchEmailsToPDF
70:             ProcesEmailsToPdfs(BackgroundWorker1, e)
            Case eBatchMode.eBatchBasketToPDF
                ProcesBasketToPdf(BackgroundWorker1, e)
80:         Case Else
90:     End Select
        DeleteTempFilesFolders(WorkMode, "")
100:    Exit Sub
GlobalErrHandler:
110:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_DoWork")
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As System.EventArgs) Handles cmdCancel.Click
10:     On Error GoTo GlobalErrHandler
20:     BackgroundWorker1.CancelAsync()
30:     cmdCancel.Enabled = False
40:     lblStatusParent.Text = "Cancelling ..."
50:     Exit Sub
GlobalErrHandler:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.cmdCancel_Click")
    End Sub

    Private Sub fProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo GlobalErrHandler
20:     Me.Text = "Please wait... Processing - " & TOOLBARNAME
30:     BackgroundWorker1.WorkerReportsProgress = True
40:     BackgroundWorker1.WorkerSupportsCancellation = True
50:     BackgroundWorker1.RunWorkerAsync()
60:     Exit Sub
GlobalErrHandler:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.fProgress_Load")
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
10:     On Error GoTo GlobalErrHandler
        Dim objControlWithText As ControlWithText
20:     If TypeOf e.UserState Is ControlWithText Then
30:         objControlWithText = e.UserState
40:         Select Case objControlWithText.InnerProgressBar
                Case ControlWithText.eStatusBar.eFolder
50:                 pbOverall.Maximum = Math.Max(objControlWithText.Maximum, 1)
60:                 pbOverall.Value = Math.Min(e.ProgressPercentage, pbOverall.Maximum)
70:                 lblStatusOverall.Text = objControlWithText.Text
80:                 If objControlWithText.PstName <> "" Then lblPST.Text = objControlWithText.PstName
90:             Case ControlWithText.eStatusBar.eEmail
100:                pb.Maximum = Math.Max(objControlWithText.Maximum, 1)
110:                pb.Value = Math.Min(e.ProgressPercentage, pb.Maximum)
120:                lblStatusParent.Text = objControlWithText.Text
130:                If WorkMode = eBatchMode.eBatchEmailsToPDF And objControlWithText.PstName <> "" Then lblPST.Text = objControlWithText.PstName
140:            Case ControlWithText.eStatusBar.eAttachment
150:                pb2.Maximum = Math.Max(objControlWithText.Maximum, 1)
160:                pb2.Visible = True
170:                pb2.Value = Math.Min(e.ProgressPercentage, pb2.Maximum)
180:                lblStatusInner.Text = objControlWithText.Text
190:        End Select
200:    End If
210:    Exit Sub
GlobalErrHandler:
220:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_ProgressChanged")
    End Sub

    ''' <summary>
    ''' OK is set whether the work finished or was cancelled.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
10:     On Error GoTo GlobalErrHandler
20:     cmdCancel.Visible = False
30:     Me.DialogResult = DialogResult.OK
40:     Me.Close()
50:     Exit Sub
GlobalErrHandler:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_RunWorkerCompleted")
    End Sub

End Class
