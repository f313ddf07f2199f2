''' <summary>
''' Advanced mode of the EML to MBOX Converter: a folder of EML files is opened, its files are
''' listed, and either the whole folder goes into a new MBOX file (WorkMode
''' eBatchSingleMsgFolderToMbox) or the checked files are appended to an existing MBOX file
''' (WorkMode eBatchSelectedMsgFilesToMbox).
''' </summary>
Public Class fMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tb As New ToolStrip
    Friend WithEvents cmdOpen As New ToolStripButton("Open EML Folder")
    Friend WithEvents cmdSaveFolder As New ToolStripButton("Save Folder to New MBOX")
    Friend WithEvents cmdSaveSelected As New ToolStripButton("Add Checked Emails to Existing MBOX")
    Friend WithEvents cmdSimpleMode As New ToolStripButton("Simple Mode")
    Friend WithEvents lvEmails As New ListView With {.View = View.Details, .FullRowSelect = True, .CheckBoxes = True, .Dock = DockStyle.Fill}
    Friend WithEvents sbBar As New StatusStrip
    Friend WithEvents lblStatus As New ToolStripStatusLabel
    Friend WithEvents FBD As New FolderBrowserDialog
    Friend WithEvents SFD As New SaveFileDialog With {.Filter = EXPORT_MAIL_FILE & "|*.mbox"}
    Friend WithEvents OFD As New OpenFileDialog With {.Filter = EXPORT_MAIL_FILE & "|*.mbox"}

    Public Sub New()
        tb.Items.AddRange(New ToolStripItem() {cmdOpen, New ToolStripSeparator, cmdSaveFolder, cmdSaveSelected, New ToolStripSeparator, cmdSimpleMode})
        lvEmails.Columns.Add("Subject", 300)
        lvEmails.Columns.Add("From", 180)
        lvEmails.Columns.Add("Date", 150)
        lvEmails.Columns.Add("File", 200)
        sbBar.Items.Add(lblStatus)
        Me.Controls.Add(lvEmails)
        Me.Controls.Add(sbBar)
        Me.Controls.Add(tb)
        Me.ClientSize = New Size(900, 560)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = APP_TITLE & " - Advanced Mode"
        cmdSaveFolder.Enabled = False
        cmdSaveSelected.Enabled = False
    End Sub

    ''' <summary>Lists the EML files of the chosen folder with subject, sender and date.</summary>
    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
10:     On Error GoTo L0
20:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then FBD.SelectedPath = objUISettings.strPSTFolder
30:     FBD.ShowNewFolderButton = False
40:     If FBD.ShowDialog() <> DialogResult.OK Then Exit Sub
50:     ChosenMsgFileFolder = FBD.SelectedPath
60:     objUISettings.strPSTFolder = ChosenMsgFileFolder
70:     objUISettings.SaveUICommon()
80:     lvEmails.Items.Clear()
90:     MsgFiles = New IO.DirectoryInfo(ChosenMsgFileFolder).GetFiles("*.eml", IO.SearchOption.TopDirectoryOnly)
100:    For Each objFile As IO.FileInfo In MsgFiles
110:        Dim objItem As ListViewItem = lvEmails.Items.Add(objFile.FullName, objFile.Name, "")
120:        On Error Resume Next
130:        Dim objMessage As GemBox.Email.MailMessage = GemBox.Email.MailMessage.Load(objFile.FullName)
140:        If Err.Number = 0 And objMessage IsNot Nothing Then
150:            objItem.Text = objMessage.Subject
160:            objItem.SubItems.Add(objMessage.From.ToString)
170:            objItem.SubItems.Add(objMessage.Date.ToString)
180:        Else
190:            objItem.SubItems.Add("") : objItem.SubItems.Add("")
200:        End If
210:        Err.Clear()
220:        On Error GoTo L0
230:        objItem.SubItems.Add(objFile.Name)
240:        objItem.Checked = True
250:    Next
260:    TotalEmails = lvEmails.Items.Count
270:    lblStatus.Text = ChosenMsgFileFolder & ": " & TotalEmails & " EML files"
280:    cmdSaveFolder.Enabled = TotalEmails > 0
290:    cmdSaveSelected.Enabled = TotalEmails > 0
300:    Exit Sub
L0:
310:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdOpen_Click")
    End Sub

    Private Sub cmdSaveFolder_Click(sender As Object, e As EventArgs) Handles cmdSaveFolder.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     SFD.FileName = GetFolderNameFromPath(ChosenMsgFileFolder) & ".mbox"
40:     If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then SFD.InitialDirectory = objUISettings.EmailDestinationFolder
50:     If SFD.ShowDialog() <> DialogResult.OK Then Exit Sub
60:     OutputPstFile = SFD.FileName
70:     objUISettings.EmailDestinationFolder = fncGetFolderPath(OutputPstFile)
80:     objUISettings.SaveUICommon()
90:     RunExport(eBatchMode.eBatchSingleMsgFolderToMbox)
100:    Exit Sub
L0:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveFolder_Click")
    End Sub

    Private Sub cmdSaveSelected_Click(sender As Object, e As EventArgs) Handles cmdSaveSelected.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     If lvEmails.CheckedItems.Count = 0 Then Exit Sub
40:     If OFD.ShowDialog() <> DialogResult.OK Then Exit Sub
50:     OutputPstFile = OFD.FileName
60:     colItems.Clear()
70:     For Each objItem As ListViewItem In lvEmails.CheckedItems
80:         colItems.Add(objItem.Name)
90:     Next
100:    RunExport(eBatchMode.eBatchSelectedMsgFilesToMbox)
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveSelected_Click")
    End Sub

    Private Sub RunExport(ByVal enMode As eBatchMode)
        WorkMode = enMode
        frmOutlookAlert = New fProgress
        If frmOutlookAlert.ShowDialog(Me) = DialogResult.OK Then lblStatus.Text = "Export to MBOX completed on " & Now() & ": " & OutputPstFile
    End Sub

    Private Sub cmdSimpleMode_Click(sender As Object, e As EventArgs) Handles cmdSimpleMode.Click
10:     On Error GoTo L0
20:     Me.DialogResult = DialogResult.Cancel
30:     Me.Hide()
40:     frmbatch = New frmBatchConvert
50:     frmbatch.ShowDialog()
60:     frmbatch = Nothing
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSimpleMode_Click")
    End Sub
End Class
