''' <summary>
''' Simple mode of the EML to MBOX Converter (the window Main opens by default): the user lists
''' root folders of EML files, chooses whether their sub-folders are included and a destination
''' folder; each folder then becomes one MBOX file in a tree that mirrors the source
''' (WorkMode eBatchRootMsgFolderToMboxes).
''' </summary>
Public Class frmBatchConvert
    Inherits System.Windows.Forms.Form

    ''' <summary>Set when switching to Advanced Mode, so FormClosing skips subEnd.</summary>
    Private blnCancel As Boolean = False

    Friend WithEvents lvFolders As New ListView With {.View = View.Details, .FullRowSelect = True, .CheckBoxes = True, .HideSelection = False}
    Friend WithEvents cmdAddFolder As New Button With {.Text = "Add EML Folder"}
    Friend WithEvents cmdRemoveFolder As New Button With {.Text = "Remove"}
    Friend WithEvents chkIncludeSubfolders As New CheckBox With {.Text = "Include sub-folders"}
    Friend WithEvents cmdConvert As New Button With {.Text = "Convert to MBOX"}
    Friend WithEvents cmdAdvancedMode As New Button With {.Text = "Advanced Mode"}
    Friend WithEvents cmdHelp As New Button With {.Text = "Help"}
    Friend WithEvents lblWarning As New Label With {.AutoEllipsis = True}
    Friend WithEvents lblTrialMode As New Label With {.ForeColor = Color.DarkRed}
    Friend WithEvents cmsHelp As New ContextMenuStrip
    Friend WithEvents HelpManualToolStripMenuItem As New ToolStripMenuItem("Help Manual")
    Friend WithEvents ProductWebsiteToolStripMenuItem As New ToolStripMenuItem("Product Website")
    Friend WithEvents LicenseInformationToolStripMenuItem As New ToolStripMenuItem("License Information")
    Friend WithEvents FBD As New FolderBrowserDialog

    Public Sub New()
        Me.ClientSize = New Size(626, 384)
        lvFolders.SetBounds(12, 12, 440, 300)
        lvFolders.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        lvFolders.Columns.Add("EML folder", 320)
        lvFolders.Columns.Add("EML files", 100)
        Dim intTop As Integer = 12
        For Each objButton As Button In New Button() {cmdAddFolder, cmdRemoveFolder, cmdConvert}
            objButton.SetBounds(464, intTop, 150, 30) : objButton.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            intTop += 36
        Next
        chkIncludeSubfolders.SetBounds(464, intTop, 150, 24) : chkIncludeSubfolders.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdAdvancedMode.SetBounds(464, 248, 150, 28) : cmdAdvancedMode.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdHelp.SetBounds(464, 284, 150, 28) : cmdHelp.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        lblWarning.SetBounds(12, 318, 602, 20) : lblWarning.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        lblTrialMode.SetBounds(12, 340, 602, 34) : lblTrialMode.Anchor = lblWarning.Anchor
        cmsHelp.Items.AddRange(New ToolStripItem() {HelpManualToolStripMenuItem, ProductWebsiteToolStripMenuItem, LicenseInformationToolStripMenuItem})
        Me.Controls.AddRange(New Control() {lvFolders, cmdAddFolder, cmdRemoveFolder, chkIncludeSubfolders, cmdConvert, cmdAdvancedMode, cmdHelp, lblWarning, lblTrialMode})
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = APP_TITLE
    End Sub

    Private Sub frmBatchConvert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     chkIncludeSubfolders.Checked = (objUISettings.intIncludeSubfolders <> 0)
30:     lblTrialMode.Text = IIf(blnEval And Not blnRegistered, "Trial Mode: Only " & intTrialLimit & " EML files per folder are exported to MBOX. Once registered, this limit is removed.", "")
40:     Dim strMode As String = IIf(blnRegistered, LANG_REGISTERED_EDITION, LANG_FREE_EDITION)
50:     If blnEval And Not blnRegistered Then strMode = strMode & " (" & intRemainingdays & " days remaining)"
60:     Me.Text = APP_TITLE & " - Simple Mode (" & Application.ProductVersion & ") " & strMode
70:     cmdConvert.Enabled = False
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.frmBatchConvert_Load")
    End Sub

    Private Sub cmdAddFolder_Click(sender As Object, e As EventArgs) Handles cmdAddFolder.Click
10:     On Error GoTo L0
20:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then FBD.SelectedPath = objUISettings.strPSTFolder
30:     FBD.Description = "Choose a folder of EML files."
40:     FBD.ShowNewFolderButton = False
50:     If FBD.ShowDialog() <> DialogResult.OK Then Exit Sub
60:     objUISettings.strPSTFolder = FBD.SelectedPath
70:     objUISettings.SaveUICommon()
80:     If lvFolders.Items.ContainsKey(FBD.SelectedPath) Then Exit Sub
90:     Dim objItem As ListViewItem = lvFolders.Items.Add(FBD.SelectedPath, FBD.SelectedPath, "")
100:    objItem.SubItems.Add(CStr(GetFilesCount(FBD.SelectedPath)))
110:    objItem.Checked = True
120:    cmdConvert.Enabled = True
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdAddFolder_Click")
    End Sub

    Private Sub cmdRemoveFolder_Click(sender As Object, e As EventArgs) Handles cmdRemoveFolder.Click
        For Each objItem As ListViewItem In lvFolders.SelectedItems
            objItem.Remove()
        Next
        cmdConvert.Enabled = (lvFolders.Items.Count > 0)
    End Sub

    Private Sub chkIncludeSubfolders_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncludeSubfolders.CheckedChanged
        objUISettings.intIncludeSubfolders = IIf(chkIncludeSubfolders.Checked, 1, 0)
        objUISettings.SaveUICommon()
    End Sub

    ''' <summary>
    ''' Puts the checked root folders in colPSTs and every folder to take (the roots and, with
    ''' sub-folders included, each sub-folder holding EML files) in colFolders, asks for the
    ''' destination and runs the export in fProgress.
    ''' </summary>
    Private Sub cmdConvert_Click(sender As Object, e As EventArgs) Handles cmdConvert.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     colPSTs.Clear()
40:     colFolders.Clear()
50:     For Each objItem As ListViewItem In lvFolders.CheckedItems
60:         colPSTs(objItem.Name) = objItem.Name
70:         colFolders(objItem.Name) = objItem.Name
80:         If objUISettings.intIncludeSubfolders <> 0 Then
90:             For Each strSub As String In IO.Directory.GetDirectories(objItem.Name, "*", IO.SearchOption.AllDirectories)
100:                If GetFilesCount(strSub) > 0 Then colFolders(strSub) = strSub
110:            Next
120:        End If
130:    Next
140:    If colPSTs.Count = 0 Then
150:        MsgBox("Please check the EML folders to convert.", MsgBoxStyle.Information, TOOLBARNAME)
160:        Exit Sub
170:    End If
180:    If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then FBD.SelectedPath = objUISettings.FolderDestinationFolder
190:    FBD.Description = "Choose a destination folder from your disk where the MBOX files would be saved."
200:    FBD.ShowNewFolderButton = True
210:    If FBD.ShowDialog() <> DialogResult.OK Then Exit Sub
220:    objUISettings.FolderDestinationFolder = FBD.SelectedPath
230:    objUISettings.SaveUICommon()
240:    strPdfDestinationFolder = FBD.SelectedPath
250:    OutputPstFile = ""
260:    WorkMode = eBatchMode.eBatchRootMsgFolderToMboxes
270:    Me.Hide()
280:    frmOutlookAlert = New fProgress
290:    If frmOutlookAlert.ShowDialog(Me) = DialogResult.OK Then
300:        lblWarning.Text = "Export of EML folders to MBOX files completed on " & Now() & " in " & strPdfDestinationFolder
310:    End If
320:    Me.Show()
330:    Exit Sub
L0:
340:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdConvert_Click")
    End Sub

    Private Sub cmdAdvancedMode_Click(sender As Object, e As EventArgs) Handles cmdAdvancedMode.Click
10:     On Error GoTo L0
20:     blnCancel = True
30:     Me.DialogResult = DialogResult.Cancel
40:     Me.Hide()
50:     frmMain = New fMain
60:     frmMain.ShowDialog()
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdAdvancedMode_Click")
    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        ShowPopUpMenuButton(cmsHelp, cmdHelp)
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub

    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        Dim objLicense As New fLicense
        objLicense.ShowDialog(Me)
        frmBatchConvert_Load(Nothing, Nothing)
    End Sub

    Private Sub frmBatchConvert_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not blnCancel Then subEnd()
    End Sub
End Class
