Imports System.ComponentModel
Imports PeldeNor.PdfProtectHelper

''' <summary>
''' Runs the protect job on the queue in PDFParameters.dicFiles with the chosen security profile:
''' each source is encrypted into its ".pdf.tmp" output, which then takes the final name (the
''' source itself for output choices 0 and 1).
''' </summary>
Public Class fProgress
    Inherits Form

    Friend WithEvents lblStatus As New Label With {.Location = New Point(12, 12), .Size = New Size(420, 34)}
    Friend WithEvents pbProgress As New ProgressBar With {.Location = New Point(12, 52), .Size = New Size(420, 20)}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(352, 82), .Size = New Size(80, 26)}
    Friend WithEvents BackgroundWorker1 As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}

    Public intProtected As Integer = 0
    Public intFailed As Integer = 0
    Public strSummary As String = ""

    Public Sub New()
        Me.Text = "Protecting PDF files..."
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(444, 118)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Controls.AddRange(New Control() {lblStatus, pbProgress, cmdCancel})
    End Sub

    Private Sub fProgress_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        pbProgress.Maximum = Math.Max(1, PDFParameters.dicFiles.Count)
        BackgroundWorker1.RunWorkerAsync(fncClearEndSlash(GetTemplatesFolder()) & "\" & objGlobalSettings.strSecurityTemplate & CONST_SECURITY_TEMPLATE_EXTENSION)
    End Sub

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo ErrorHandler
20:     Dim PDFSecurity As mSecurityWatermark.sPDFSecurity = LoadTemplateSecurity(CStr(e.Argument))
30:     Dim intIndex As Integer = 0
40:     Dim strFinalFile As String

50:     For Each objFileInfo As PeldeNor.FileToPDFHelper.mMain.cFileInfo In PDFParameters.dicFiles.Values
60:         If BackgroundWorker1.CancellationPending Then Exit For
70:         BackgroundWorker1.ReportProgress(intIndex, fncGetFileName(objFileInfo.SourceFile))
80:         strFinalFile = GetPdfNameWithoutTMP(objFileInfo.OutputFile)
90:         If ProtectPdfFile(objFileInfo.SourceFile, objFileInfo.OutputFile, PDFSecurity) Then
100:            If My.Computer.FileSystem.FileExists(strFinalFile) Then My.Computer.FileSystem.DeleteFile(strFinalFile)
110:            My.Computer.FileSystem.MoveFile(objFileInfo.OutputFile, strFinalFile)
120:            intProtected = intProtected + 1
130:        Else
140:            SafeFileDelete(objFileInfo.OutputFile)
150:            intFailed = intFailed + 1
160:        End If
170:        intIndex = intIndex + 1
180:    Next
190:    Exit Sub
ErrorHandler:
200:    intFailed = intFailed + 1
210:    mErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fProgress.DoWork")
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        pbProgress.Value = Math.Min(pbProgress.Maximum, e.ProgressPercentage)
        lblStatus.Text = "Protecting " & CStr(e.UserState) & " (" & (e.ProgressPercentage + 1) & " of " & PDFParameters.dicFiles.Count & ")"
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        strSummary = intProtected & " PDF file(s) protected" & If(intFailed > 0, ", " & intFailed & " failed", "") & "."
        MsgBox(strSummary, MsgBoxStyle.Information, APP_TITLE)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        BackgroundWorker1.CancelAsync()
    End Sub
End Class
