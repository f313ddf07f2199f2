Imports System.ComponentModel

''' <summary>
''' Ensure IDs (ribbon, on the KB folder shown): gives every article of the folder without a KB
''' ID the next ID (014's EnsureIDsToKBItems) on a background worker, showing its progress, and
''' closes when done.
''' </summary>
Public Class frmEnsureIDs
    Inherits System.Windows.Forms.Form

    ''' <summary>The Outlook path of the KB folder whose articles get IDs.</summary>
    Public strFolderPath As String = ""
    ''' <summary>How many articles the folder held when the run ended.</summary>
    Public intProcessed As Integer = 0

    Friend WithEvents lblProgress As New Label
    Friend WithEvents pbProgress As New ProgressBar
    Friend WithEvents cmdClose As New Button
    Friend WithEvents BackgroundWorker1 As New BackgroundWorker With {.WorkerReportsProgress = True}

    Private objFolder As Object = Nothing

    Public Sub New()
        Me.Text = "Ensure KB IDs"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ClientSize = New Size(400, 110)
        lblProgress.SetBounds(12, 12, 376, 24)
        pbProgress.SetBounds(12, 40, 376, 20)
        cmdClose.Text = "Close"
        cmdClose.Name = "cmdClose"
        cmdClose.SetBounds(308, 72, 80, 26)
        cmdClose.Enabled = False
        Me.Controls.Add(lblProgress)
        Me.Controls.Add(pbProgress)
        Me.Controls.Add(cmdClose)
    End Sub

    Private Sub frmEnsureIDs_Shown(sender As Object, e As EventArgs) Handles Me.Shown
10:     On Error GoTo L0
20:     objFolder = funcFolderFromPathRDO(strFolderPath)
30:     If objFolder Is Nothing Then
40:         lblProgress.Text = "The KB folder '" & strFolderPath & "' was not found."
50:         cmdClose.Enabled = True
60:         Exit Sub
70:     End If
80:     lblProgress.Text = "Processing the KB items of '" & strFolderPath & "'..."
90:     BackgroundWorker1.RunWorkerAsync()
100:    Exit Sub
L0:
110:    subGlobalErrorHandler(Err, Erl, "frmEnsureIDs.Shown", strFolderPath)
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        EnsureIDsToKBItems(objFolder, BackgroundWorker1, e, lblProgress)
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        On Error Resume Next
        Dim objState As ControlWithText = e.UserState
        objState.Ctrl.Text = objState.Text
        pbProgress.Maximum = Math.Max(1, objState.Total)
        pbProgress.Value = Math.Min(pbProgress.Maximum, e.ProgressPercentage)
        intProcessed = e.ProgressPercentage
        Err.Clear()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        lblProgress.Text = "Done: " & intProcessed & " KB item(s) checked."
        cmdClose.Enabled = True
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
