''' <summary>
''' Combines EML files into one MBOX file with GemBox.Email inside a BackgroundWorker, which carries
''' progress reports and cancellation requests. It also formats a message's Cc list as plain text.
''' An existing output file is loaded first, so new messages are appended and the whole collection
''' is written back at the end.
''' </summary>
Public Module mGemBoxEmail
    ''' <summary>
    ''' Returns how many files loaded, and returns 0 at once for an empty collection without
    ''' touching the output. In trial mode (blnEval and not blnRegistered) the cap is intTrialLimit,
    ''' counted on successful loads: with 120 files of which 3 are unreadable, the loop stops once
    ''' 50 have loaded. msgCurrent is reset after each add so that a failed load is not taken for
    ''' the previous message.
    ''' </summary>
    Public Function SaveMsgFilesToMbox(ByRef BackgroundWorker1 As ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, colMsgFiles As Collection, MboxOutputFile As String) As Integer
10:     On Error GoTo PROC_ERR

20:     If colMsgFiles.Count = 0 Then Exit Function

30:     Dim MsgFilePath As String = ""
40:     Dim msgCurrent As GemBox.Email.MailMessage = Nothing
50:     Dim intMsgFileCount As Integer = 0
60:     Dim msgs As GemBox.Email.MailMessageCollection = Nothing
70:     Dim strMsg As String = ""
80:     Dim intTotalSaved As Integer = 0

90:     If My.Computer.FileSystem.FileExists(MboxOutputFile) Then
100:        msgs = GemBox.Email.MailMessageCollection.Load(MboxOutputFile)
110:    Else
120:        msgs = New GemBox.Email.MailMessageCollection()
130:    End If

140:    Dim intTotalMsgFiles As Integer = 0
150:    intTotalMsgFiles = colMsgFiles.Count
160:    If blnEval And Not blnRegistered Then
170:        If intTotalMsgFiles > intTrialLimit Then
180:            intTotalMsgFiles = intTrialLimit
190:        End If
200:    End If

210:    For Each MsgFilePath In colMsgFiles
220:        If BackgroundWorker1.CancellationPending Then
230:            e.Cancel = True
240:            Exit For
250:        Else
260:            intMsgFileCount = intMsgFileCount + 1
270:            If intTotalSaved < intTotalMsgFiles Then
280:                strMsg = "(" & intMsgFileCount & " of " & intTotalMsgFiles & " EML files.) Processing " &
                        fncGetFileName(MsgFilePath) & " ..."
290:                BackgroundWorker1.ReportProgress(intMsgFileCount, New ControlWithText(strMsg, intTotalMsgFiles, ControlWithText.eStatusBar.eMsg, "", ""))
300:                If BackgroundWorker1.CancellationPending Then Exit For
310:                On Error Resume Next
320:                msgCurrent = GemBox.Email.MailMessage.Load(MsgFilePath)
330:                Err.Clear()

340:                If Not msgCurrent Is Nothing Then

350:                    msgs.Add(msgCurrent)

360:                    intTotalSaved = intTotalSaved + 1
370:                    ReleaseCOM(msgCurrent, True)
380:                    msgCurrent = Nothing

390:                End If

400:            Else
                    ' Reached once the cap is met, and on cancellation e.Cancel is set. In both
                    ' cases the messages gathered so far are still saved below, but only when
                    ' there is at least one.
                    Exit For
                End If

410:        End If

        Next

420:    If msgs.Count > 0 Then

430:        msgs.Save(MboxOutputFile)
440:    End If
450:    msgs = Nothing

460:    Return intTotalSaved

PROC_EXIT:
470:    Exit Function

PROC_ERR:
480:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mGemBoxEmail.SaveMsgFilesToMbox")
        Resume PROC_EXIT

    End Function

    Public Function GetCCOfMessagePlain(message As GemBox.Email.MailMessage) As String
10:     On Error GoTo PROC_ERR
        Const cstrThisFxSyntaxHardCoded = "mBox.GetCCOfMessagePlain"

20:     Dim strCCOfMessage As String = ""
        'Remove the single quotes around the actual name
30:     If message.Cc.Count > 0 Then
40:         For Each ccmail As GemBox.Email.MailAddress In message.Cc
50:             If strCCOfMessage = "" Then
60:                 strCCOfMessage = ccmail.ToString.Replace("""'", "").Replace("""", "")
70:             Else
80:                 strCCOfMessage = strCCOfMessage & "; " & ccmail.ToString.Replace("""'", "").Replace("""", "")
90:             End If

100:        Next
110:    End If

PROC_EXIT:
150:    Return strCCOfMessage
160:    Exit Function

PROC_ERR:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), cstrThisFxSyntaxHardCoded)
        Resume PROC_EXIT
    End Function

End Module
