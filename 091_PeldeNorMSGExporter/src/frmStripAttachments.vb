' Exports each item of an Outlook selection to a folder while showing progress, then closes
' itself. The caller sets objOutlookSelection and blnToCustomFolder and then calls
' LoadBatchOperation. BatchProcessSelection picks the target folder and hands each item to
' ProcessEmail. Cancel sets a flag that the loop reads between items.
Imports Microsoft.Office.Interop

Public Class frmStripAttachments
    ''' <summary>
    ''' Read once per item in the batch loop; set again on exit so a later Cancel click does not
    ''' close the form a second time.
    ''' </summary>
    Private blnCancelProcessing As Boolean
    Public blnToCustomFolder As Boolean
    Public strAttachmentFolderParentPath As String
    Public blnSkipProcessedMail As Boolean
    Public objOutlookFolder As Microsoft.Office.Interop.Outlook.MAPIFolder
    Public objOutlookSelection As Outlook.Selection
    Public Sub LoadBatchOperation(Optional OutputFolder As String = "")
10:     On Error GoTo err_Handler

70:     Call BatchProcessSelection(OutputFolder)
280:    Exit Sub
err_Handler:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.LoadBatchOperation")
    End Sub
    Private Sub BatchProcessSelection(Optional OutputFolder As String = "")
10:     On Error GoTo err_Handler
20:     Dim objMail As Object = Nothing
        Dim lngCounter As Integer
        Dim strContainerFolder As String
        Dim objOutlookSelection As Outlook.Selection = Nothing
30:
40:
50:     Dim lngTotalItems As Long
60:     On Error Resume Next
70:     objOutlookSelection = Me.objOutlookSelection
80:     Err.Clear()
90:     On Error GoTo err_Handler
100:    If Not objOutlookSelection Is Nothing Then
110:        If objOutlookSelection.Count > 0 Then
120:            Me.pb.Minimum = 1
130:            Me.pb.Maximum = objOutlookSelection.Count
140:            Me.pb.Visible = True
150:            If Me.blnToCustomFolder Then
160:                If OutputFolder <> "" Then
170:                    strContainerFolder = OutputFolder
180:                Else
190:                    Me.TopMost = False
200:                    strContainerFolder = fncAskForFolderPath()
210:                    objGlobalSettings.AddNewFolder(strContainerFolder)
220:                    Me.TopMost = True
230:                End If
240:            Else
250:                strContainerFolder = GetAttachmentFolderPathSetByUser(Nothing)
260:                If strContainerFolder = "" Then
270:                    Call PopupMessage("You have not specified a MSG file folder for this Outlook folder yet!" & vbNewLine & vbNewLine & "Click the button 'MSG Folder && Automation...' to set one and then continue.", "PeldeNor MSG Exporter for Outlook")
280:                    GoTo CleanExit
290:                End If

300:            End If
310:            On Error GoTo err_Handler
320:            If strContainerFolder = "" Then Exit Sub
330:
340:            On Error Resume Next
350:            lngTotalItems = objOutlookSelection.Count
360:            Err.Clear()
370:            If lngTotalItems = 0 Then GoTo CleanExit
380:            On Error GoTo err_Handler
390:            For lngCounter = 1 To lngTotalItems
400:                Application.DoEvents()
410:                Me.pb.Value = lngCounter
420:                Me.lblProcessing.Text = "Processing.... (" & CStr(lngCounter) & " Of " & lngTotalItems & ")"
430:                If Me.blnCancelProcessing Then Exit For
440:                On Error Resume Next
450:                objMail = objOutlookSelection.Item(lngCounter)
460:                If Not objMail Is Nothing Then
470:                    If strContainerFolder <> "" Then
480:                        Call ProcessEmail(objMail, True, strContainerFolder, False, False)
490:                    End If
500:                End If
510:            Next
520:        End If
530:    End If
' Reached after the loop or a cancel, on an empty or missing selection, and on a missing folder
' setting; the form closes in each case.
CleanExit:
540:    objOutlookSelection = Nothing
550:    Me.blnCancelProcessing = True
560:    Me.Close()
570:    Exit Sub

err_Handler:
580:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Toolbar.BatchProcessSelection")

    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        If Not Me.blnCancelProcessing Then
            Me.blnCancelProcessing = True
            Me.Close()
        End If
    End Sub
End Class
