Imports System.ComponentModel

''' <summary>
''' The worker form of PST to PDF Converter (after the PST Viewer's fProgress, whose designer it
''' shares): WorkMode is dispatched to this product's own routines on a background worker.
''' SQL carries the filter of the folders' items ("" for all).
''' </summary>
Public Class fProgress
    Public SQL As String = ""

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo GlobalErrHandler
20:     Select Case WorkMode
            Case eBatchMode.eBatchPstToPDF
30:             ProcessPstToPdf(BackgroundWorker1, e, SQL)
40:         Case eBatchMode.eBatchEmailsToPDF
50:             ProcesEmailsToPdfs(BackgroundWorker1, e)
60:     End Select
70:     Exit Sub
GlobalErrHandler:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_DoWork")
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As System.EventArgs) Handles cmdCancel.Click
10:     On Error GoTo GlobalErrHandler
20:     BackgroundWorker1.CancelAsync()
30:     Me.Close()
40:     Exit Sub
GlobalErrHandler:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.cmdCancel_Click")
    End Sub

    Private Sub fProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo GlobalErrHandler
20:     BackgroundWorker1.RunWorkerAsync()
30:     Exit Sub
GlobalErrHandler:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.fProgress_Load")
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
10:     On Error GoTo GlobalErrHandler
        Dim objControlWithText As mFileHandling.ControlWithText
20:     If TypeOf e.UserState Is mFileHandling.ControlWithText Then
30:         objControlWithText = e.UserState
40:         Select Case objControlWithText.InnerProgressBar
                Case mFileHandling.ControlWithText.eStatusBar.eEmail
50:                 pb.Maximum = Math.Max(objControlWithText.Maximum, e.ProgressPercentage)
60:                 pb.Value = e.ProgressPercentage
70:                 lblStatusParent.Text = objControlWithText.Text
80:             Case mFileHandling.ControlWithText.eStatusBar.eAttachment
90:                 pb2.Maximum = Math.Max(objControlWithText.Maximum, e.ProgressPercentage)
100:                pb2.Value = e.ProgressPercentage
110:                lblStatusInner.Text = objControlWithText.Text
120:            Case Else
                    ' the folder of a PST: its count against the folders, the PST's line below
130:                pbOverall.Maximum = Math.Max(objControlWithText.Maximum, e.ProgressPercentage)
140:                pbOverall.Value = e.ProgressPercentage
150:                lblStatusOverall.Text = objControlWithText.Text
160:                lblPST.Text = objControlWithText.PstName
170:        End Select
180:    End If
190:    Exit Sub
GlobalErrHandler:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_ProgressChanged")
    End Sub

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
