''' <summary>
''' Per-Outlook-folder settings dialog that picks an output folder (global or a separate one stored
''' in the registry) and a monitoring mode (none, output on receipt, or output after a number of
''' days). Callers may preset strOutlookFolderPath and objOutlookFolder; Load fills whichever is
''' empty from the active window, then uses the path as the key for both the registry lookup and the
''' monitored-folders dictionary to preset the options. OK validates, writes the registry path,
''' replaces or removes the dictionary entry, saves it, refreshes monitoring and closes; Cancel
''' closes without writing.
''' </summary>
Public Class frmAttachmentFolder

    ''' <summary>
    ''' Key for both the registry folder path and objMonitoredFolders.dicList; when left empty, Load
    ''' fills it from the active Outlook window.
    ''' </summary>
    Public strOutlookFolderPath As String = ""
    ''' <summary>
    ''' Supplies EntryID, StoreID and FolderPath for a new monitored entry; when Nothing, Load fills
    ''' it from the active window.
    ''' </summary>
    Public objOutlookFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing

    ''' <summary>
    ''' The registry write comes before the monitoring check, so leaving early on an empty or "0"
    ''' days value keeps the folder path already written. Early exits set lblWarning and leave the
    ''' form open. An existing entry is removed and a fresh one added, and intDays 0 means output on
    ''' receipt. A typed "15" is converted to 15, and "75" is also accepted because only "" and "0"
    ''' are rejected.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

10:     On Error GoTo ErrHandler

20:     Dim blnProceed As Boolean = True
30:     Dim objExpFolder As cMonitoredFolder = Nothing

40:     If optSeparate.Checked Then
50:         If Trim(txtAttachmentFolderPathSeparate.Text) <> "" Then
60:             If Not My.Computer.FileSystem.DirectoryExists(Me.txtAttachmentFolderPathSeparate.Text) Then
70:                 lblWarning.Text = "Invalid Folder Path"
80:                 Exit Sub
90:             Else
100:                WriteAttachmentFolderPathToRegistry(strOutlookFolderPath, txtAttachmentFolderPathSeparate.Text)
110:            End If
            Else
120:            lblWarning.Text = "Please specify a File Folder Path"
130:            Exit Sub
140:        End If
150:    Else
160:        WriteAttachmentFolderPathToRegistry(strOutlookFolderPath, "")
170:    End If

180:    If optNone.Checked Then
190:        If Not objGlobalSettings.objMonitoredFolders.dicList.ContainsKey(strOutlookFolderPath) Then
            Else
                ' Remove the folder from the list.
200:            objGlobalSettings.objMonitoredFolders.dicList.Remove(strOutlookFolderPath)

                ' Update the StorageFile.
210:            objGlobalSettings.SaveMonitoredFoldersInfo()
220:        End If

230:    Else
            ' Create the new info
240:        If Not objOutlookFolder Is Nothing Then
250:            objExpFolder = New cMonitoredFolder
260:            With objExpFolder
270:                .EntryID = objOutlookFolder.EntryID
280:                .StoreID = objOutlookFolder.StoreID
290:                .FolderPath = objOutlookFolder.FolderPath
300:                If optAutoOutputWhenReceived.Checked Then
310:                    .intDays = 0
320:                Else
330:                    If cboDays.Text = "" Or cboDays.Text = "0" Then
340:                        lblWarning.Text = "Days value should be 1 or more!"
350:                        Exit Sub
360:                    Else
370:                        .intDays = cboDays.Text
380:                    End If
                    End If
390:            End With
            End If

            ' If already present, remove it.
400:        If objGlobalSettings.objMonitoredFolders.dicList.ContainsKey(strOutlookFolderPath) Then
410:            objGlobalSettings.objMonitoredFolders.dicList.Remove(strOutlookFolderPath)
420:        End If

            ' Add it again.
430:        objGlobalSettings.objMonitoredFolders.dicList.Add(objExpFolder.FolderPath, objExpFolder)

            ' Update the StorageFile.
440:        objGlobalSettings.SaveMonitoredFoldersInfo()
450:    End If

460:    RefreshMonitorMailFolders(False)

470:    objExpFolder = Nothing

480:    Me.Close()

490:    Exit Sub
' Erl reports the last numeric label reached, so new statements need labels for errors to be
' located.
ErrHandler:
500:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Explorer.cmdOK.Click")
    End Sub

    ''' <summary>
    ''' Fills the separate-folder box from a folder picker.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim sFolder As String
        ' An empty result is taken as a cancelled picker, so the existing text is kept.
        sFolder = fSilent.BrowserForFolder("Select a folder", "")
        If sFolder <> "" Then txtAttachmentFolderPathSeparate.Text = sFolder
    End Sub

    ''' <summary>
    ''' Nothing is written to the registry or the monitored-folders list on cancel.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The folder path must be resolved before the registry read and the dictionary lookup, since
    ''' both use it as their key. The AllowCustomFolderByUser check runs after the registry-based
    ''' choice so that a value of 0 overrides it and forces the global option. Enabling cboDays only
    ''' for a stored non-zero intDays mirrors the option handlers.
    ''' </summary>
    Private Sub frmAttachmentFolder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

10:     On Error GoTo ErrHandler

20:     cboDays.Items.Clear()

30:     With cboDays.Items
            ' Offers 1 to 60 days. The box stays editable, so other numbers can still be typed in.
            Dim intCnt As Integer
40:         For intCnt = 1 To 60
50:             .Add(intCnt)
60:         Next
70:     End With

80:     cboDays.Enabled = False

        ' Get the outlook folder path.
90:     If strOutlookFolderPath = "" Then
100:        strOutlookFolderPath = GetOutlookFolderPathFromActiveWindow()
110:    End If

        '' Get the outlook folder.
120:    If objOutlookFolder Is Nothing Then
130:        objOutlookFolder = GetOutlookFolderFromActiveWindow()
140:    End If

150:    Me.txtAttachmentFolderPathGlobal.Text = objGlobalSettings.MSGGlobalFolderPath
160:    Me.txtAttachmentFolderPathSeparate.Text = ReadAttachmentFolderPathFromRegistry(strOutlookFolderPath)

170:    If Trim(Me.txtAttachmentFolderPathSeparate.Text) <> "" Then
180:        Me.optSeparate.Checked = True
190:    Else
200:        Me.optGlobal.Checked = True
210:    End If

        '' Check if user is allowed to use a separate folder...
220:    If objGlobalSettings.AllowCustomFolderByUser = 0 Then
230:        Me.optGlobal.Checked = True
240:        Me.optSeparate.Enabled = False
250:        Me.txtAttachmentFolderPathSeparate.Enabled = False
260:        Me.cmdBrowse.Enabled = False
270:        Me.cmdRemove.Enabled = False
280:    End If


290:    If objGlobalSettings.objMonitoredFolders.dicList.ContainsKey(strOutlookFolderPath) Then
310:        With DirectCast(objGlobalSettings.objMonitoredFolders.dicList(strOutlookFolderPath), cMonitoredFolder)
320:            If .intDays = 0 Then
330:                Me.optAutoOutputWhenReceived.Checked = True
340:            Else
350:                Me.optAutoOutputOlderDays.Checked = True
360:                Me.cboDays.Text = .intDays
370:                Me.cboDays.Enabled = True
380:            End If
390:        End With
400:    Else
410:        Me.optNone.Checked = True
420:    End If
430:    Exit Sub

' After the report, Load ends and the form shows with controls as set up to the failing label.
ErrHandler:
440:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Explorer.frmAttachmentFolder_Load")

    End Sub

    ''' <summary>
    ''' cboDays keeps its text, but OK ignores it when no monitoring is chosen.
    ''' </summary>
    Private Sub optNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNone.CheckedChanged
        cboDays.Enabled = False
    End Sub

    ''' <summary>
    ''' On receipt is stored as intDays 0, so the days box is not read.
    ''' </summary>
    Private Sub optAutoOutputWhenReceived_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAutoOutputWhenReceived.CheckedChanged
        cboDays.Enabled = False
    End Sub

    ''' <summary>
    ''' The handler only enables the box. Unchecking relies on the other two options' handlers to
    ''' disable it again.
    ''' </summary>
    Private Sub optAutoOutputOlderDays_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAutoOutputOlderDays.CheckedChanged
        If optAutoOutputOlderDays.Checked Then cboDays.Enabled = True
    End Sub

    ''' <summary>
    ''' The typed character goes through the shared numeric-input helper, and OK still checks for ""
    ''' and "0" on its own.
    ''' </summary>
    Private Sub cboDays_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboDays.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

End Class
