' Shows a mail folder's emails when its node in the account tree is clicked, and exports a folder
' to MBOX files. A folder click resets the filter and list controls and restarts BackgroundWorker1
' to load that folder, but a click on the account root only shows an alert. The export menu items
' set ChosenFolderPath from the tree where needed, then call subSaveFolderToMbox. That routine
' collects a target file or folder, sets WorkMode, and hides this form while fProgress runs
' modally. ChosenFolderPath, ChosenMboxFile and strPdfDestinationFolder are shared fields, set
' here before fProgress is shown.
Imports System
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.Remoting
Imports GemBox.Email
Imports Newtonsoft.Json
Imports System.Text.RegularExpressions
Imports PeldeNor.GmailToMbox.mGlobal

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region "Account Folder Tree View"


    ''' <summary>
    ''' A node's Name is the folder path copied into ChosenFolderPath. A node with no Parent is the
    ''' account root, so the list is hidden and export disabled without starting a load. For any
    ''' other node the filter state is cleared, the cancel button is docked into tlpFolderTop, and a
    ''' cancel request is sent to BackgroundWorker1 before it is started again.
    ''' </summary>
    Private Sub tvAccounts_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvAccounts.NodeMouseClick
10:     On Error GoTo Err_Handler
80:     If objSelectedNode IsNot Nothing Then
90:         If objSelectedNode.Name = e.Node.Name Then
                ' Clicking the node already held in objSelectedNode returns here, so the loaded
                ' list and filter stay as they are.
                Exit Sub
            End If
100:    End If
110:    objSelectedNode = e.Node
120:    setSelectedNodeImage(e.Node)
130:    If e.Node.Parent Is Nothing Then
140:        lvEmails.Items.Clear()
150:        pb.Value = 0
160:        pFolderInfo.Visible = True

170:        lvEmails.Visible = False
180:        pb.Visible = False
190:        lblFolderName.Text = ""
200:        lblActiveFolder.Text = ""
210:        lblFolderStatus.Text = ""
220:        cmdSaveAsMsgFolder.Enabled = False
230:        lblPercentage.Text = ""
240:        lblSearchInfo.Text = "ALERT: Root Account folder is not accessible!"
250:        lblLoading.Text = "TIP: Click a mail folder that contains emails from your mailbox"
260:        lblStatusInfo.Text =
                "This panel displays the emails from the selected Mailbox folder. If you have already added an account, click one of the folder (e.g., Inbox) from the Accounts tree box to show the emails (in group of 100)"
270:        Exit Sub
        End If
290:    lblLoading.Text = ""
300:    lblPercentage.Text = ""
310:    lblSearchInfo.Text = "Tip: Double-click an email to preview the content"
320:    ChosenFolderPath = e.Node.Name
330:    tvAccounts.SelectedNode = e.Node
340:    blnFilteredApplied = False
350:    enFilterData = Nothing
360:    lblFilterStatus.Text = mGlobal.CONST_NO_FILTER
370:    cbFilterPst.Image = il16.Images("filter")
380:    pb.Value = 0
390:    pb.Visible = False
400:    lvEmails.Visible = False
410:    pFolderInfo.Visible = True
420:    lvEmails.Items.Clear()

430:    tlpFolderTop.Controls.Add(cmdCancelLoad, 2, 0)
440:    cmdCancelLoad.Visible = True
450:    cmdCancelLoad.Dock = DockStyle.Fill
460:    BackgroundWorker1.CancelAsync()
470:    BackgroundWorker1.RunWorkerAsync()

480:    Exit Sub
' Erl returns the numeric label of the failing statement, so subGlobalErrorHandler can report
' which step failed.
Err_Handler:
490:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.tvAccounts_NodeMouseClick")
    End Sub


#End Region


#Region "Save Folder To MBOX Events"

    ''' <summary>
    ''' Starts an export to a new MBOX file or folder, using the folder already in ChosenFolderPath.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        subSaveFolderToMbox(True)
    End Sub

    ''' <summary>
    ''' Starts an export to an MBOX file the user picks from disk.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        subSaveFolderToMbox(False)
    End Sub

    ''' <summary>
    ''' Returns at once if the list is empty or IsValidCall fails. Both targets are cleared first,
    ''' so a cancelled dialog leaves no old target behind. For a new export, frmSettings must return
    ''' OK. If intCreateMultipleMboxFiles is 0, the saved name is stripped of its extension and
    ''' trimmed by GetFileName250characters. It then loses any trailing slash, gains ".mbox", and is
    ''' passed through GetFileNamePathWithoutOverwriting. Otherwise a destination folder is chosen
    ''' and remembered in objUISettings. Only a chosen target leads to fProgress, and only its OK
    ''' result updates the status text.
    ''' </summary>
    Private Sub subSaveFolderToMbox(ByVal blnNewMbox As Boolean)
10:     On Error GoTo Err_Handler
20:     If lvEmails.Items.Count = 0 Then Exit Sub
30:     If Not IsValidCall() Then
            Exit Sub
        End If
40:     ChosenMboxFile = ""
50:     strPdfDestinationFolder = ""
60:     Dim blnEnableButtonClick As Boolean = False
70:     If blnNewMbox = False Then
80:         ChosenMboxFile = OpenFileFromDiskSingle("MBOX File (*.mbox)|*.mbox")
90:         If ChosenMboxFile <> "" Then
100:            blnEnableButtonClick = True
110:        End If
120:    Else
130:        Dim frmSettings = New frmSettings
140:        If frmSettings.ShowDialog() = DialogResult.OK Then
150:            If objGlobalSettings.intCreateMultipleMboxFiles = 0 Then
160:                ChosenMboxFile = SaveFileToDisk("MBOX File (*.mbox)|*.mbox", RemoveBracketsFromName(GetFolderNameFromPath(ChosenFolderPath)))
170:                If ChosenMboxFile <> "" Then
180:                    ChosenMboxFile = GetFilePathWithoutExtension(ChosenMboxFile)
190:                    ChosenMboxFile = GetFileName250characters(ChosenMboxFile)
200:                    ChosenMboxFile = mFileHandling.fncClearEndSlash(ChosenMboxFile) & ".mbox"
210:                    ChosenMboxFile = GetFileNamePathWithoutOverwriting(ChosenMboxFile)

220:                    blnEnableButtonClick = True
230:                End If
240:            Else
250:                If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then
260:                    FBD.SelectedPath = objUISettings.FolderDestinationFolder
270:                End If
280:                FBD.ShowNewFolderButton = True
290:                FBD.Description = "Choose a destination folder from your disk where the MBOX files would be saved."
300:                If FBD.ShowDialog() = DialogResult.OK Then
310:                    strPdfDestinationFolder = FBD.SelectedPath
320:                    objUISettings.FolderDestinationFolder = FBD.SelectedPath
330:                    Call objUISettings.SaveUICommon()
340:                    blnEnableButtonClick = True
350:                End If
360:            End If

370:        End If
380:        frmSettings = Nothing
390:    End If
400:    If blnEnableButtonClick Then
410:        WorkMode = eBatchMode.eBatchFolderToMbox
420:        Me.Hide()
430:        frmOutlookAlert = New fProgress()
450:        Dim dlgResult As DialogResult = frmOutlookAlert.ShowDialog(Me)
460:        If dlgResult = DialogResult.OK Then
470:            lblSearchInfo.Text = "Export of Emails to MBOX file successfully completed on " & Now()
480:        End If
490:        Me.Show()
500:    End If
510:    Exit Sub
Err_Handler:
520:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subSaveFolderToMbox")
    End Sub

    ''' <summary>
    ''' Opens in the remembered strPSTFolder if it still exists, and returns "" when the dialog is
    ''' cancelled. A chosen file that exists updates and saves that folder. After an error the
    ''' function returns Nothing, which the callers' &lt;&gt; "" test treats the same as "".
    ''' </summary>
    Public Function OpenFileFromDiskSingle(strFilter As String) As String
10:     On Error GoTo Err_Handler
20:     Dim strFilename As String = ""
30:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
40:         OFD.InitialDirectory = objUISettings.strPSTFolder
50:     End If

60:     OFD.Multiselect = False
70:     OFD.Filter = strFilter
80:     OFD.FileName = ""

90:     If OFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
100:        strFilename = OFD.FileName
110:        If My.Computer.FileSystem.FileExists(strFilename) Then
120:            objUISettings.strPSTFolder = fncGetFolderPath(strFilename)
130:            Call objUISettings.SaveUICommon()
140:        End If
150:    End If
160:    Return strFilename
Err_Handler:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.OpenFileFromDiskSingle")

    End Function

    ''' <summary>
    ''' The local objSelectedNode hides the form field of the same name, so the field used by the
    ''' click handler is not changed. With no selected node, nothing happens.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
10:     On Error GoTo Err_Handler
20:     Dim objSelectedNode As TreeNode = Nothing
30:     objSelectedNode = tvAccounts.SelectedNode
40:     If objSelectedNode IsNot Nothing Then

60:         ChosenFolderPath = objSelectedNode.Name
70:         subSaveFolderToMbox(True)
80:     End If
90:     objSelectedNode = Nothing
100:    Exit Sub
Err_Handler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ToolStripMenuItem1_Click")

    End Sub

    ''' <summary>
    ''' Works like the new-file menu handler but passes False, so the user picks an existing MBOX
    ''' file.
    ''' </summary>
    Private Sub SaveFolderToExistingMBOXToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles SaveFolderToExistingMBOXToolStripMenuItem.Click
10:     On Error GoTo Err_Handler
20:     Dim objSelectedNode As TreeNode = Nothing
30:     objSelectedNode = tvAccounts.SelectedNode
40:     If objSelectedNode IsNot Nothing Then
60:         ChosenFolderPath = objSelectedNode.Name
70:         subSaveFolderToMbox(False)
80:     End If
90:     objSelectedNode = Nothing
100:    Exit Sub
Err_Handler:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.ToolStripMenuItem1_Click")

    End Sub


#End Region


End Class
