Imports PeldeNor.PelviVanHelper

''' <summary>
''' Ensure IDs: gives every KB article of the folder strFolderPath that has none a new KB ID
''' (mEnsureIDs.EnsureIDsToKBItems), on a background worker with a progress line.
''' </summary>
Public Class frmEnsureIDs
    Inherits Form

    Public strFolderPath As String = ""
    Public lblProgress As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
    Public pb As New ProgressBar With {.Dock = DockStyle.Bottom}
    Friend WithEvents cmdStart As New Button With {.Text = "Start", .Dock = DockStyle.Bottom}
    Friend WithEvents bw As New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True}

    Public Sub New()
        Me.Text = "Ensure KB IDs"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(420, 160)
        Me.Controls.Add(lblProgress)
        Me.Controls.Add(pb)
        Me.Controls.Add(cmdStart)
    End Sub

    Private Sub frmEnsureIDs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblProgress.Text = "KB folder: " & strFolderPath
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
10:     On Error GoTo L0
20:     Dim objFolder As Object = funcFolderFromPathRDO(strFolderPath, True)
30:     If objFolder Is Nothing Then Exit Sub
40:     cmdStart.Enabled = False
50:     bw.RunWorkerAsync(objFolder)
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err, Erl, "frmEnsureIDs.cmdStart_Click", "")
    End Sub

    Private Sub bw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        EnsureIDsToKBItems(e.Argument, bw, e, lblProgress)
    End Sub

    Private Sub bw_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bw.ProgressChanged
        Dim objState As mFileHandling.ControlWithText = TryCast(e.UserState, mFileHandling.ControlWithText)
        If objState Is Nothing Then Exit Sub
        objState.Ctrl.Text = objState.Text
        pb.Maximum = Math.Max(objState.Total, 1)
        pb.Value = Math.Min(e.ProgressPercentage, pb.Maximum)
    End Sub

    Private Sub bw_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        lblProgress.Text = lblProgress.Text & " - done."
        cmdStart.Enabled = True
    End Sub
End Class
