Imports System.ComponentModel
Imports PeldeNor.FileToPDFHelper

''' <summary>
''' The conversion window: as soon as it shows, a background worker runs the queued job (ToPDF, or
''' ToPDFAppend when appending to an existing PDF) and reports each step here. Cancel stops the
''' job after the current file; the window closes itself when the job ends.
''' </summary>
Public Class frmProgress

    Private Sub frmProgress_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
10:     On Error GoTo L0
20:     lblStatus.Text = "Preparing..."
30:     pbMain.Value = 0
40:     BackgroundWorker1.RunWorkerAsync()
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmProgress.Shown")
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        If PDFParameters.blnAppendToExistingPDF Then
            ToPDFAppend(BackgroundWorker1, e, lblStatus)
        Else
            ToPDF(BackgroundWorker1, e, lblStatus)
        End If
    End Sub

    ''' <summary>
    ''' The state is a ControlWithText: its text goes to the label, and the step against its
    ''' Maximum moves the outer bar, or the inner bar for files of an opened container.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
10:     On Error Resume Next
20:     If TypeOf e.UserState Is ControlWithText Then
30:         Dim objState As ControlWithText = DirectCast(e.UserState, ControlWithText)
40:         Dim pb As ProgressBar = If(objState.InnerProgressBar, pbInner, pbMain)
50:         lblStatus.Text = objState.Text
60:         pb.Maximum = Math.Max(1, objState.Maximum)
70:         pb.Value = Math.Min(pb.Maximum, Math.Max(0, e.ProgressPercentage))
80:     End If
90:     Err.Clear()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
10:     If e.Error IsNot Nothing Then
20:         subGlobalErrorHandler(e.Error.Message, 0, 0, "frmProgress.RunWorkerCompleted")
30:     End If
40:     Me.DialogResult = If(e.Cancelled, DialogResult.Cancel, DialogResult.OK)
50:     Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
10:     blnCancelProcessing = True
20:     cmdCancel.Enabled = False
30:     lblStatus.Text = "Cancelling..."
40:     BackgroundWorker1.CancelAsync()
    End Sub

    Private Sub frmProgress_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the window while the job runs asks it to stop first.
        If BackgroundWorker1.IsBusy Then
            e.Cancel = True
            cmdCancel_Click(Nothing, Nothing)
        End If
    End Sub

End Class
