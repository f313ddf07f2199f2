''' <summary>
''' Lets the user choose how Gmail messages are split into mbox files, reading and writing those
''' choices through the shared objGlobalSettings object. On load, the size and count lists are
''' filled first so the saved values have items to select. The saved values then set the option
''' buttons and which group is enabled. Save copies the controls back into objGlobalSettings, calls
''' WriteSettings, and returns OK. The CheckedChanged handlers keep each combo enabled only when its
''' split rule is chosen.
''' </summary>
Public Class frmSettings

    ''' <summary>
    ''' intSize is used as a list position: for example, 0 selects "50 MB" and 10 selects "1 GB".
    ''' intEmailsCount is matched as text: 500 selects "500", and a value not in the list leaves
    ''' nothing selected.
    ''' </summary>
    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo error_handler

20:     With Me.cmbSize.Items
30:         .Add("50 MB")
40:         .Add("100 MB")
50:         .Add("200 MB")
60:         .Add("300 MB")
70:         .Add("400 MB")
80:         .Add("500 MB")
90:         .Add("600 MB")
100:        .Add("700 MB")
110:        .Add("800 MB")
120:        .Add("900 MB")
130:        .Add("1 GB")
140:    End With

150:    With cmbCount.Items

160:        .Add("100")
170:        .Add("200")
180:        .Add("300")
190:        .Add("400")
200:        .Add("500")
210:        .Add("600")
220:        .Add("700")
230:        .Add("800")
240:        .Add("900")
250:        .Add("1000")
260:        .Add("2000")
270:        .Add("3000")
280:        .Add("4000")
290:        .Add("5000")
300:        .Add("6000")
310:        .Add("7000")
320:        .Add("8000")
330:        .Add("9000")
340:        .Add("10000")
350:    End With


360:    cmbCount.SelectedItem = CStr(objGlobalSettings.intEmailsCount)

370:    cmbSize.SelectedIndex = objGlobalSettings.intSize

        'Check the previously selected option 
380:    Select Case objGlobalSettings.intMboxCopies
            ' The codes are 0 for size, 1 for count, 2 for sender and 3 for year, the same mapping
            ' cmdSave_Click writes back. Any other value leaves every option unchecked.
            Case 0
390:            optSize.Checked = True
400:        Case 1
410:            optEmailsCount.Checked = True
420:        Case 2
430:            optSender.Checked = True
440:        Case 3
450:            optYear.Checked = True
460:    End Select


470:    If objGlobalSettings.intCreateMultipleMboxFiles = 0 Then
480:        optGenerateSingleMbox.Checked = True
490:    Else
500:        optGenerateMultipleMboxes.Checked = True
510:    End If


520:    gbSettings.Enabled = optGenerateMultipleMboxes.Checked

530:    Exit Sub
' Erl reports the last numeric label reached, which is why each statement carries a number.
error_handler:
540:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSettings.frmSettings_Load")

    End Sub

    ''' <summary>
    ''' The count is stored from the selected item's text and the size from its list index. The
    ''' numeric labels do not set the order: the statement labelled 40 runs after the one labelled
    ''' 150, because statements run in the order they appear.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
10:     On Error GoTo error_handler

20:     objGlobalSettings.intEmailsCount = cmbCount.SelectedItem

30:     objGlobalSettings.intSize = cmbSize.SelectedIndex

50:     Dim intMboxChoice As Integer = 0
60:     If optSize.Checked = True Then
70:         intMboxChoice = 0
80:     ElseIf optEmailsCount.Checked = True Then
90:         intMboxChoice = 1
100:    ElseIf optSender.Checked = True Then
110:        intMboxChoice = 2
120:    ElseIf optYear.Checked = True Then
130:        intMboxChoice = 3
140:    End If
150:    objGlobalSettings.intMboxCopies = intMboxChoice

40:     objGlobalSettings.intCreateMultipleMboxFiles = optGenerateMultipleMboxes.Checked

        'Now write to DB
160:    objGlobalSettings.WriteSettings()

170:    Me.DialogResult = System.Windows.Forms.DialogResult.OK
180:    Exit Sub
' An error here skips the OK result, so the caller does not get OK.
error_handler:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSettings.frmSettings_Load")
    End Sub

    ''' <summary>
    ''' Size splitting uses only the size list, so the count list is disabled.
    ''' </summary>
    Private Sub optSize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSize.CheckedChanged
        cmbSize.Enabled = optSize.Checked
        cmbCount.Enabled = Not optSize.Checked
    End Sub

    Private Sub optEmailsCount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEmailsCount.CheckedChanged
        cmbCount.Enabled = optEmailsCount.Checked
        cmbSize.Enabled = Not optEmailsCount.Checked
    End Sub

    ''' <summary>
    ''' Splitting by sender uses neither list, so both are disabled.
    ''' </summary>
    Private Sub optSender_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSender.CheckedChanged
        cmbSize.Enabled = Not optSender.Checked
        cmbCount.Enabled = Not optSender.Checked
    End Sub

    ''' <summary>
    ''' Splitting by year uses neither list, so both are disabled.
    ''' </summary>
    Private Sub optYear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optYear.CheckedChanged
        cmbSize.Enabled = Not optYear.Checked
        cmbCount.Enabled = Not optYear.Checked
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Nothing is copied back to objGlobalSettings, so the stored settings stay unchanged.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub optGenerateSingleMbox_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optGenerateSingleMbox.CheckedChanged
        gbSettings.Enabled = Not optGenerateSingleMbox.Enabled
    End Sub

    Private Sub optGenerateMultipleMboxes_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optGenerateMultipleMboxes.CheckedChanged
        gbSettings.Enabled = optGenerateMultipleMboxes.Enabled
    End Sub
End Class
