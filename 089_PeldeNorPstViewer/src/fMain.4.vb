' Sets the tooltips for the paging, filter and bulk-save buttons and handles opening one or more
' PST files chosen by the user. Opening loads each selected file that still exists on disk, then
' refreshes the counters from the session collection. Once that collection holds at least one
' session, the accounts info panel is swapped for the accounts tree. Both routines use numbered
' lines so that Erl can tell the shared global error handler where a failure happened.
Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tooltip is built from PACKET_BATCH_SIZE, so changing that value changes the text
    ''' without editing these strings.
    ''' </summary>
    Private Sub subSetupTTForPages()
10:     On Error GoTo errHandler

60:     With TT
70:         .SetToolTip(cbFirst, "Display the 1st " & PACKET_BATCH_SIZE & " emails")
80:         .SetToolTip(cbPrevious, "Display the previous " & PACKET_BATCH_SIZE & " emails")
90:         .SetToolTip(tbPages, "Currently displaying the " & PACKET_BATCH_SIZE & " emails)")
100:        .SetToolTip(cbNext, "Display the next " & PACKET_BATCH_SIZE & " emails")
110:        .SetToolTip(cbLast, "Display the last " & PACKET_BATCH_SIZE & " emails")
170:        .SetToolTip(cbFilterPst, "Apply filter to emails listing of the current PST folder")
180:        .SetToolTip(cbRemoveFilter, "Remove filter from the emails listing of the current PST folder")
190:        .SetToolTip(cbSavePST, "Save emails from the checked PST folders to PDF in bulk")
200:        .SetToolTip(cbSaveFolder, "Save checked emails from the current PST folder to PDF in bulk")
220:    End With

230:    Exit Sub
' Erl passes the number of the last numbered line that ran, for example 110 if the cbLast call
' fails.
errHandler:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSetupTTForPages")
    End Sub

    'Opens the new session....
    'Ver 4.2.0.4, added on Aug 31, 2016, 10.45 PM
    Private Sub cmdOpen_Click(sender As System.Object, e As System.EventArgs) Handles cmdOpenPst.Click

10:     On Error GoTo errHandler

20:     Dim lsFiles() As String = Nothing
30:     Dim lsFile As String = ""

40:     lsFiles = OpenFileFromDisk("PST File (*.pst)|*.pst")
50:     If lsFiles IsNot Nothing Then
60:         If lsFiles.Count = 0 Then Exit Sub

70:         For Each lsFile In lsFiles
80:             If My.Computer.FileSystem.FileExists(lsFile) Then
90:                 LoadPST(lsFile)
100:            End If
110:        Next
120:    End If

270:    lblPSTsOpened.Text = "PSTs Opened: " & objRdoSessionCollection.Count()
280:    lblAccountsList.Text = "PST Files (" & objRdoSessionCollection.Count & ")"

290:    If objRdoSessionCollection.Count > 0 Then
            Me.cmdClosePst.Enabled = True

            'Ver 4.3.0.0 Sep 15, 16, can be used to save multiple pst as PDF in a batch, as time gets to much longer....
300:        cbSavePST.Enabled = True

310:        tlpAccounts.Controls.Remove(pAccountsInfo)
320:        tlpAccounts.Controls.Add(tvAccounts, 0, 1)
330:        tvAccounts.Dock = DockStyle.Fill
340:        tvAccounts.ExpandAll()
350:        pAccountsInfo.Visible = False
360:        tvAccounts.Visible = True
370:    End If

380:    Exit Sub

' The handler swallows the error after reporting it, so the panel swap may be left half done.
errHandler:
390:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdOpen_Click")
    End Sub

End Class
