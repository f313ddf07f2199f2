' Runs one batch conversion on a background thread while showing its progress in a small window.
' Loading the form places it in the bottom-right corner and starts the worker. DoWork picks a
' conversion routine from the shared WorkMode value and hands it the worker, its event arguments
' and, for PST and folder modes, the SQL text. The routines report progress as ControlWithText
' objects, which ProgressChanged routes to an overall bar, an email bar or an attachment bar. When
' the work ends, or Cancel is pressed, the worker is disposed and the form closes.
Imports System.ComponentModel

Public Class fProgress
    ''' <summary>
    ''' Must be assigned before the form is shown, because Load starts the worker straight away;
    ''' only the PST and folder routines receive it, and the email-list routines ignore it.
    ''' </summary>
    Public SQL As String = ""

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:
        On Error GoTo GlobalErrHandler
20:
        ' Each mode maps to exactly one routine, and the routine runs on the worker thread, so it
        ' must report through BackgroundWorker1 rather than touch controls directly.
        Select Case WorkMode
            Case eBatchMode.eBatchPstToMsg
30:
                ProcessPstToMsgs(BackgroundWorker1, e, SQL)
40:
            Case eBatchMode.eBatchEmailsToMsg
50:
                ProcesEmailsToMsgs(BackgroundWorker1, e)
60:
            Case eBatchMode.eFolderToMsg
70:
                ProcessFolderToMsg(BackgroundWorker1, e, SQL)
80:
            Case eBatchMode.eBatchPstToEml
90:
                ProcessPstToEmls(BackgroundWorker1, e, SQL)
100:
            Case eBatchMode.eBatchEmailsToEml
110:
                ProcesEmailsToEmls(BackgroundWorker1, e)
120:
            Case eBatchMode.eFolderToEml
130:
                ProcessFolderToEml(BackgroundWorker1, e, SQL)
140:
            Case eBatchMode.eBatchPstToMhtml
150:
                ProcessPstToMhtmls(BackgroundWorker1, e, SQL)
160:
            Case eBatchMode.eBatchEmailsToMhtml
170:
                ProcesEmailsToMhtmls(BackgroundWorker1, e)
180:
            Case eBatchMode.eFolderToMhtml
190:
                ProcessFolderToMhtml(BackgroundWorker1, e, SQL)
200:
            Case eBatchMode.eBatchPstToHtml
210:
                ProcessPstToHtmls(BackgroundWorker1, e, SQL)
220:
            Case eBatchMode.eBatchEmailsToHtml
230:
                ProcesEmailsToHtmls(BackgroundWorker1, e)
240:
            Case eBatchMode.eFolderToHtml
250:
                ProcessFolderTohtml(BackgroundWorker1, e, SQL)
260:
            Case eBatchMode.eBatchPstToRtf
270:
                ProcessPstToRtfs(BackgroundWorker1, e, SQL)
280:
            Case eBatchMode.eBatchEmailsToRtf
290:
                ProcesEmailsToRtfs(BackgroundWorker1, e)
300:
            Case eBatchMode.eFolderToRtf
310:
                ProcessFolderToRtf(BackgroundWorker1, e, SQL)
320:
            Case eBatchMode.eBatchPstToTxt
330:
                ProcessPstToTxts(BackgroundWorker1, e, SQL)
340:
            Case eBatchMode.eBatchEmailsToTxt
350:
                ProcesEmailsToTxts(BackgroundWorker1, e)
360:
            Case eBatchMode.eFolderToTxt
370:
                ProcessFolderToTxt(BackgroundWorker1, e, SQL)
380:
            Case eBatchMode.eBatchPstToMbox
390:
                ProcessPstToMboxs(BackgroundWorker1, e, SQL)
400:
            Case eBatchMode.eBatchEmailsToMbox
410:
                ProcesEmailsToMboxs(BackgroundWorker1, e)
420:
            Case eBatchMode.eFolderToMbox
430:
                ProcessFolderToMbox(BackgroundWorker1, e, SQL)
440:
            Case eBatchMode.eBatchPstToPdf
450:
                ProcessPstToPdfs(BackgroundWorker1, e, SQL)
460:
            Case eBatchMode.eBatchEmailsToPdf
470:
                ProcesEmailsToPdfs(BackgroundWorker1, e)
480:
            Case eBatchMode.eFolderToPdf
490:
                ProcessFolderToPdf(BackgroundWorker1, e, SQL)
500:
            Case eBatchMode.eBatchPstToDocx
510:
                ProcessPstToDocxs(BackgroundWorker1, e, SQL)
520:
            Case eBatchMode.eBatchEmailsToDocx
530:
                ProcesEmailsToDocxs(BackgroundWorker1, e)
540:
            Case eBatchMode.eFolderToDocx
550:
                ProcessFolderToDocx(BackgroundWorker1, e, SQL)
560:
            ' An unmatched mode does no work, so the worker completes at once and the form closes
            ' with an OK result.
            Case Else
570:
        End Select

580:
        Exit Sub
GlobalErrHandler:
590:
        ' The numeric labels exist so that Erl can give the handler the failing step along with
        ' the method name.
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_DoWork")
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As System.EventArgs) Handles cmdCancel.Click
10:
        On Error GoTo GlobalErrHandler
20:
        ' CancelAsync only raises the pending-cancellation flag; the running routine sees it only
        ' through the worker it was given.
        BackgroundWorker1.CancelAsync()
30:
        BackgroundWorker1.Dispose()
40:
        Me.Close()
50:
        Exit Sub
GlobalErrHandler:
60:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.cmdCancel_Click")
    End Sub

    Private Sub fOutlookAlert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:
        On Error GoTo GlobalErrHandler
20:
        ' The form is aligned to the working area, which leaves out the taskbar; for example, a
        ' 1920x1040 area and a 400x150 form give a location of (1520, 890).
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
40:
        ' Started here, not in the constructor, so that SQL and WorkMode set by the caller are
        ' already in place.
        BackgroundWorker1.RunWorkerAsync()
50:
        Exit Sub
GlobalErrHandler:
60:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.fOutlookAlert_Load")
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
10:
        On Error GoTo GlobalErrHandler

        Dim objControlWithText As ControlWithText
20:
        ' Reports that carry no ControlWithText are ignored, which leaves every label and bar
        ' unchanged.
        If TypeOf e.UserState Is ControlWithText Then
30:
            objControlWithText = e.UserState
40:
            Select Case objControlWithText.InnerProgressBar
                Case ControlWithText.eStatusBar.eFolder
50:
                    ' Maximum is set before Value because a Value above the old Maximum would
                    ' throw and send control to the error handler.
                    pbOverall.Maximum = objControlWithText.Maximum
60:
                    pbOverall.Value = e.ProgressPercentage
70:
                    lblStatusOverall.Text = objControlWithText.Text
80:
                    lblPST.Text = objControlWithText.PstName
90:
                Case ControlWithText.eStatusBar.eEmail
100:
                    pb.Maximum = objControlWithText.Maximum
110:
                    ' ProgressPercentage is used as an absolute count, not a percentage; with
                    ' Maximum 250 and a report of 40, the bar shows 40 of 250.
                    pb.Value = e.ProgressPercentage
120:
                    ' Each new email hides the attachment bar and label; they return only when the
                    ' next attachment report arrives.
                    pb2.Visible = False
130:
                    lblStatusInner.Visible = False
140:
                    lblStatusParent.Text = objControlWithText.Text
150:
                    ' In these email-list modes there is no folder bar to drive, so the overall
                    ' bar is hidden and its label shows the email name.
                    If WorkMode = eBatchMode.eBatchEmailsToMsg Or WorkMode = eBatchMode.eBatchEmailsToEml Or
                       WorkMode = eBatchMode.eBatchEmailsToMhtml Or WorkMode = eBatchMode.eBatchEmailsToHtml Or
                       WorkMode = eBatchMode.eBatchEmailsToRtf Or WorkMode = eBatchMode.eBatchEmailsToTxt Or
                       WorkMode = eBatchMode.eBatchEmailsToMbox Then
160:
                        If objControlWithText.PstName <> "" Then
170:
                            lblPST.Text = objControlWithText.PstName
180:
                        End If
190:
                        If objControlWithText.EmailName <> "" Then
200:
                            lblStatusOverall.Text = objControlWithText.EmailName
210:
                        Else
220:
                            ' With no email name, the label is hidden rather than left showing
                            ' stale text.
                            lblStatusOverall.Visible = False
230:
                        End If
240:
                        pbOverall.Visible = False
250:
                    End If
260:
                Case ControlWithText.eStatusBar.eAttachment
270:
                    ' The attachment bar gets its own Maximum on each report, because attachment
                    ' counts differ from one email to the next.
                    pb2.Maximum = objControlWithText.Maximum
280:
                    pb2.Visible = True
290:
                    pb2.Value = e.ProgressPercentage
300:
                    lblStatusInner.Text = objControlWithText.Text
310:
                    lblStatusInner.Visible = True
360:
            End Select
        End If
370:
        Exit Sub
GlobalErrHandler:
380:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_ProgressChanged")
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
10:
        On Error GoTo GlobalErrHandler
20:
        cmdCancel.Visible = False  'Hide the cancel button
30:
        BackgroundWorker1.Dispose()

40:
        ' OK is returned however the work ended, since neither the error nor the cancelled state
        ' of e is checked here.
        Me.DialogResult = DialogResult.OK
50:
        Me.Close()
60:
        Exit Sub
GlobalErrHandler:
70:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fProgress.BackgroundWorker1_RunWorkerCompleted")
    End Sub


End Class
