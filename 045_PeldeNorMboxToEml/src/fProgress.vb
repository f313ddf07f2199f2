Imports System.ComponentModel

''' <summary>
''' The worker form of MBOX to EML Converter: the chosen WorkMode is dispatched to this product's
''' export routines (mMain) on a background worker.
''' </summary>
Public Class fProgress

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo GlobalErrHandler
20:     Select Case WorkMode
            Case eBatchMode.eBatchMboxesToMsgs
30:             ExportMboxesToEmls(BackgroundWorker1, e)
40:         Case eBatchMode.eBatchMboxToMsgs
50:             ExportMboxToEmls(BackgroundWorker1, e)
60:         Case eBatchMode.eSelectedEmailsToMsg
70:             ExportSelectedEmailsToEmls(BackgroundWorker1, e)
80:     End Select
90:     Exit Sub
GlobalErrHandler:
100:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_DoWork")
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
        Dim objControlWithText As ControlWithText
20:     If TypeOf e.UserState Is ControlWithText Then
30:         objControlWithText = e.UserState
40:         Select Case objControlWithText.InnerProgressBar
                Case ControlWithText.eStatusBar.eRootFolder
50:                 pbOverall.Maximum = Math.Max(objControlWithText.Maximum, e.ProgressPercentage)
60:                 pbOverall.Value = e.ProgressPercentage
70:                 lblStatusOverall.Text = objControlWithText.Text
80:             Case ControlWithText.eStatusBar.eSubFolder
90:                 pb.Maximum = Math.Max(objControlWithText.Maximum, e.ProgressPercentage)
100:                pb.Value = e.ProgressPercentage
110:                lblStatusParent.Text = objControlWithText.Text
120:            Case ControlWithText.eStatusBar.eMsg
130:                pb2.Maximum = Math.Max(objControlWithText.Maximum, e.ProgressPercentage)
140:                pb2.Value = e.ProgressPercentage
150:                lblStatusInner.Text = objControlWithText.Text
160:        End Select
170:    End If
180:    Exit Sub
GlobalErrHandler:
190:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_ProgressChanged")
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
