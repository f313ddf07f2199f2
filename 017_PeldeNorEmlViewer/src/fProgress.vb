Imports System.ComponentModel

''' <summary>
''' The worker form of the EML Viewer, after the pattern of the PST Viewer's fProgress: the chosen
''' WorkMode is dispatched to this program's export routines (mMain.ProcesEmailsTo*) on a
''' background worker; the checked emails are in colItems, the target in objUISettings.
''' </summary>
Public Class fProgress

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo GlobalErrHandler
20:     Select Case WorkMode
            Case eBatchMode.eBatchEmailsToMsg
30:             ProcesEmailsToMsgs(BackgroundWorker1, e)
40:         Case eBatchMode.eBatchEmailsToMhtml
50:             ProcesEmailsToMhtmls(BackgroundWorker1, e)
60:         Case eBatchMode.eBatchEmailsToHtml
70:             ProcesEmailsToHtmls(BackgroundWorker1, e)
80:         Case eBatchMode.eBatchEmailsToRtf
90:             ProcesEmailsToRtfs(BackgroundWorker1, e)
100:        Case eBatchMode.eBatchEmailsToTxt
110:            ProcesEmailsToTxts(BackgroundWorker1, e)
120:        Case eBatchMode.eBatchEmailsToMbox
130:            ProcesEmailsToMboxs(BackgroundWorker1, e)
140:        Case eBatchMode.eBatchEmailsToPdf
150:            ProcesEmailsToPdfs(BackgroundWorker1, e)
160:        Case eBatchMode.eBatchEmailsToDocx
170:            ProcesEmailsToDocxs(BackgroundWorker1, e)
180:    End Select
190:    Exit Sub
GlobalErrHandler:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_DoWork")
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
20:     lblStatusOverall.Text = ""
30:     pbOverall.Visible = False
40:     BackgroundWorker1.RunWorkerAsync()
50:     Exit Sub
GlobalErrHandler:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.fProgress_Load")
    End Sub

    ''' <summary>The item reports: its position of the total, the work title and the subject.</summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
10:     On Error GoTo GlobalErrHandler
        Dim objControlWithText As ControlWithText
20:     If TypeOf e.UserState Is ControlWithText Then
30:         objControlWithText = e.UserState
40:         Me.Text = objControlWithText.PstName
50:         pb.Maximum = Math.Max(objControlWithText.Maximum, e.ProgressPercentage)
60:         pb.Value = e.ProgressPercentage
70:         lblStatusParent.Text = objControlWithText.Text
80:         lblStatusInner.Text = objControlWithText.EmailName
90:     End If
100:    Exit Sub
GlobalErrHandler:
110:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_ProgressChanged")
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
