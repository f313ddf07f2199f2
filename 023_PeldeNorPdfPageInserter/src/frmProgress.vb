Imports PeldeNor.FileToPDFHelper
Imports System.ComponentModel

''' <summary>
''' Runs the append job (mMain.ToPDFAppend) on its worker while showing which file is being
''' inserted; closes itself when the job ends.
''' </summary>
Public Class frmProgress
    Inherits Form

    Friend WithEvents lblPST As New Label With {.Location = New Point(12, 12), .Size = New Size(440, 20)}
    Friend WithEvents lblStatus As New Label With {.Location = New Point(12, 36), .Size = New Size(440, 20)}
    Friend WithEvents pb As New ProgressBar With {.Location = New Point(12, 60), .Size = New Size(440, 20)}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(372, 90), .Size = New Size(80, 26)}
    Friend WithEvents BackgroundWorker1 As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}

    Public Sub New()
        Me.Text = "Progress Status"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(464, 126)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Controls.AddRange(New Control() {lblPST, lblStatus, pb, cmdCancel})
    End Sub

    Private Sub frmProgress_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo L0
20:     mMain.ToPDFAppend(BackgroundWorker1, e)
30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmProgress.BackgroundWorker1_DoWork")
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
10:     On Error GoTo L0
20:     If TypeOf e.UserState Is ControlWithText Then
30:         Dim objStatus As ControlWithText = CType(e.UserState, ControlWithText)
40:         pb.Maximum = Math.Max(1, objStatus.Maximum)
50:         pb.Value = Math.Min(pb.Maximum, Math.Max(0, e.ProgressPercentage))
60:         lblStatus.Text = objStatus.Text
70:     End If
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmProgress.BackgroundWorker1_ProgressChanged")
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Me.DialogResult = If(e.Cancelled, DialogResult.Cancel, DialogResult.OK)
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        BackgroundWorker1.CancelAsync()
    End Sub
End Class
