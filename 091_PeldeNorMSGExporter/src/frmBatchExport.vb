' Exports the items of the Outlook folder that was active when the form loaded into a directory on
' disk, and shows how many were exported. The directory is either a subfolder named after the
' Outlook folder under the user-set attachment path, or a custom path that is typed or browsed.
' Load captures the folder into objFolder and fills the text boxes. Continue resolves the target,
' disables the controls while mMain.ExportAllToFolder runs with this form passed in, then restores
' them. Cancel and Exit set the shared blnStopProcessing flag, which Continue clears before each
' run.
Imports Microsoft.Office.Interop
Public Class frmBatchExport
    ''' <summary>
    ''' Set once in Load and read by Continue; it stays Nothing when the active explorer's current
    ''' folder could not be read.
    ''' </summary>
    Dim objFolder As Outlook.MAPIFolder = Nothing
    ''' <summary>
    ''' Resolved again on each Continue click; an empty value means no export runs.
    ''' </summary>
    Dim strFileFolder As String = ""
    ''' <summary>
    ''' An empty result leaves the current choice alone; a chosen path also selects the custom
    ''' option.
    ''' </summary>
    Private Sub cmdBrowseFolder_Click(sender As Object, e As EventArgs) Handles cmdBrowseFolder.Click
10:     On Error GoTo L0
20:     Dim strFolder As String
30:     strFolder = fSilent.BrowserForFolder("Select a folder", "")

40:     If (strFolder <> "") Then
50:         optCustomFolder.Checked = True
60:         txtCustomFolder.Text = strFolder
70:     End If

80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fBatchExport.bBrowseFolder_Click")
    End Sub
    ''' <summary>
    ''' Both radio handlers read optCustomFolder, so either event leaves the custom controls in the
    ''' same state.
    ''' </summary>
    Private Sub optCustomFolder_CheckedChanged(sender As Object, e As EventArgs) Handles optCustomFolder.CheckedChanged
        txtCustomFolder.Enabled = optCustomFolder.Checked
        cmdBrowseFolder.Enabled = optCustomFolder.Checked
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        blnStopProcessing = True
    End Sub
    ''' <summary>
    ''' For example, with the global option, attachment path P and folder Inbox, the target is
    ''' P\Inbox and is created if absent. A custom path is never created, so it must already exist
    ''' or nothing is exported.
    ''' </summary>
    Private Sub cmdContinue_Click(sender As Object, e As EventArgs) Handles cmdContinue.Click
10:     On Error GoTo L0
20:     blnStopProcessing = False
30:     strFileFolder = ""
40:     Dim intItemsExported As Integer = 0

50:     If (optGlobalFolder.Checked = True) Then
60:         strFileFolder = fncClearEndSlash(GetAttachmentFolderPathSetByUser(objFolder))
70:         If (strFileFolder <> "") Then
80:             strFileFolder = strFileFolder & "\" & objFolder.Name
90:             If (My.Computer.FileSystem.DirectoryExists(strFileFolder) = False) Then
100:                My.Computer.FileSystem.CreateDirectory(strFileFolder)
110:            End If
120:        End If
130:    ElseIf optCustomFolder.Checked = True Then
140:        strFileFolder = txtCustomFolder.Text
            ' This runs before the existence check below, so a path that does not exist is still
            ' passed to the settings.
            If strFileFolder <> "" Then
150:            objGlobalSettings.AddNewFolder(strFileFolder)
            End If
160:    End If

170:    If (strFileFolder <> "") Then
180:        If (My.Computer.FileSystem.DirectoryExists(strFileFolder) = True) Then
190:            Me.panel1.Enabled = False
200:            Me.panelProgress.Visible = True
210:            Me.cmdContinue.Enabled = False
220:            Me.cmdExit.Enabled = False
230:            intItemsExported = mMain.ExportAllToFolder(objFolder, Me, strFileFolder)
240:            Me.panel1.Enabled = True
250:            Me.cmdExit.Enabled = True
260:            Me.panelProgress.Visible = False
270:            Me.lblTotal.Text = intItemsExported & " items exported in batch successfully!"
280:        End If
290:    End If
300:    Exit Sub
L0:
310:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fBatchExport.cmdContinue_Click")
    End Sub
    Private Sub frmBatchExport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     txtGlobalFolder.Text = objGlobalSettings.MSGGlobalFolderPath

30:     On Error Resume Next
40:     objFolder = oua.ActiveExplorer().CurrentFolder
50:     Err.Clear()
60:     On Error GoTo L0
70:     If (objFolder IsNot Nothing) Then
80:         txtChosenFolder.Text = objFolder.FolderPath

90:         Dim strFilesFolder As String = ""
100:        strFilesFolder = fncClearEndSlash(GetAttachmentFolderPathSetByUser(objFolder))
110:        If Trim(strFilesFolder) <> "" Then
120:            txtCustomFolder.Text = fncClearEndSlash(GetAttachmentFolderPathSetByUser(objFolder))
130:        End If
140:        If objGlobalSettings.dicRecentFolders.Count > 0 Then
150:            For Each strFolder In objGlobalSettings.dicRecentFolders
160:                txtCustomFolder.Items.Add(strFolder)
170:            Next
180:        End If

190:    End If
200:    Exit Sub
L0:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fBatchExport.frmBatchExport_Load")
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        ' Resume Next means a failure while closing is ignored instead of going to the global
        ' error handler.
        On Error Resume Next
        blnStopProcessing = True
        Me.Close()
        Err.Clear()

    End Sub

    Private Sub optGlobalFolder_CheckedChanged(sender As Object, e As EventArgs) Handles optGlobalFolder.CheckedChanged
        txtCustomFolder.Enabled = optCustomFolder.Checked
        cmdBrowseFolder.Enabled = optCustomFolder.Checked
    End Sub
End Class
