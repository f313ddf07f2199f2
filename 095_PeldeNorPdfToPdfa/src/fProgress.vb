Imports System.ComponentModel
Public Class fProgress

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Runs on a worker thread. The numbered lines exist so Erl can report where an error occurred.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
10:     On Error GoTo PROC_ERR
140:    ProcessPdfToPdfa(BackgroundWorker1, e)

170:    Exit Sub

PROC_ERR:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fOutlookAlert.BackgroundWorker1_DoWork")
    End Sub
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Closes without setting DialogResult, so a ShowDialog caller sees Cancel rather than OK.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        ' CancelAsync only sets CancellationPending, so the work stops only where ProcessPdfToPdfa
        ' checks it.
        BackgroundWorker1.CancelAsync()
        BackgroundWorker1.Dispose()
        Me.Close()
    End Sub
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Places the form at the bottom-right of the working area, which overrides CenterScreen. It
    ''' starts the work only once the form has loaded.
    ''' </summary>
    Private Sub fOutlookAlert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
10:     On Error GoTo PROC_ERR

20:     Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
40:     BackgroundWorker1.RunWorkerAsync()

50:     Exit Sub

PROC_ERR:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fOutlookAlert.fOutlookAlert_Load")
    End Sub
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Reports whose UserState is not a ControlWithText are ignored.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
10:     On Error GoTo PROC_ERR
20:     If TypeOf e.UserState Is ControlWithText Then
30:         Dim objfileProcessing As ControlWithText = CType(e.UserState, ControlWithText)
40:         pb.Maximum = objfileProcessing.Maximum
50:         pb.Value = e.ProgressPercentage
60:         pb2.Visible = False
70:         lblStatusInner.Visible = False

80:         lblStatusParent.Text = objfileProcessing.Text

90:         Me.lblCount.Text = CInt(pb.Value / pb.Maximum * 100) & " %"
        End If
110:    Exit Sub

PROC_ERR:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fOutlookAlert.BackgroundWorker1_ProgressChanged")
    End Sub
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        cmdCancel.Visible = False
        'This worker is completed, any cleanup can be done here.
        'Long running code or processes should not be placed here; use it
        'only for cleanup or visibility of controls after completion.
        BackgroundWorker1.Dispose()
        ' Set before Close so a ShowDialog caller receives OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
