Imports System.ComponentModel

''' <summary>
''' The worker form of PST to MBOX Converter, after the pattern of the PST Viewer's fProgress: the
''' chosen WorkMode is dispatched to this product's own MBOX export routines (mMain) on a background worker.
''' SQL carries the filter of the folders' items ("" for all).
''' </summary>
Public Class fProgress
    Public SQL As String = ""

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo GlobalErrHandler
20:     Select Case WorkMode
            Case eBatchMode.eBatchAccountToMbox
30:             ExportMailboxToMBOXs(BackgroundWorker1, e, SQL)
40:         Case eBatchMode.eBatchFolderToMbox
45:             ProcessFolderToMBOX(BackgroundWorker1, e, SQL)
50:         Case eBatchMode.eBatchEmailsToMbox
55:             ExportEmailsToExistingMBOX(BackgroundWorker1, e)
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
        Dim objControlWithText As ControlWithText
20:     If TypeOf e.UserState Is ControlWithText Then
30:         objControlWithText = e.UserState
40:         Select Case objControlWithText.InnerProgressBar
                Case ControlWithText.eStatusBar.eFolder
50:                 pbOverall.Maximum = Math.Max(objControlWithText.Maximum, e.ProgressPercentage)
60:                 pbOverall.Value = e.ProgressPercentage
70:                 lblStatusOverall.Text = objControlWithText.Text
80:                 lblPST.Text = objControlWithText.PstName
90:             Case ControlWithText.eStatusBar.eEmail
100:                pb.Maximum = Math.Max(objControlWithText.Maximum, e.ProgressPercentage)
110:                pb.Value = e.ProgressPercentage
120:                lblStatusParent.Text = objControlWithText.Text
130:                If WorkMode = eBatchMode.eBatchEmailsToMbox Then pbOverall.Visible = False
140:            Case ControlWithText.eStatusBar.eAttachment
150:                pb2.Maximum = Math.Max(objControlWithText.Maximum, e.ProgressPercentage)
160:                pb2.Value = e.ProgressPercentage
170:                lblStatusInner.Text = objControlWithText.Text
180:        End Select
190:    End If
200:    Exit Sub
GlobalErrHandler:
210:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_ProgressChanged")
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
