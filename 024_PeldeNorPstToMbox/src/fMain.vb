Imports System.IO

''' <summary>
''' Advanced mode: open PST files, browse their folders and messages and export to MBOX: the checked
''' folders of every PST (mMain.ExportMailboxToMBOXs), the chosen folder (ProcessFolderToMBOX) or the
''' checked/selected messages appended to an existing MBOX file (ExportEmailsToExistingMBOX). Each
''' export runs in fProgress. Node Tags keep the suite's layout "pst|name|folder path|store ID|entry ID|".
''' </summary>
Partial Public Class fMain

    ''' <summary>True while switching back to simple mode; read by FormClosing.</summary>
    Dim blnCancel As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     Dim strEdition As String = If(blnRegistered, LANG_REGISTERED_EDITION, LANG_FREE_EDITION)
30:     If blnEval And Not blnRegistered Then strEdition = strEdition & " (" & intRemainingdays & " days remaining)"
40:     Me.Text = APP_TITLE & " - Advanced Mode (" & fncAppVersion() & ") " & strEdition & " " & GetBitness()
50:     lblStatus.Text = CONST_NO_FILTER
60:     lblFoldersList.Text = "PST files (" & objRdoSessionCollection.Count & ")"
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.fMain_Load")
    End Sub

    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
10:     On Error GoTo L0
20:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then OFD.InitialDirectory = objUISettings.strPSTFolder
30:     If OFD.ShowDialog() <> DialogResult.OK Then Exit Sub
40:     For Each strPSTFile As String In OFD.FileNames
50:         LoadPST(strPSTFile)
60:     Next
70:     objUISettings.strPSTFolder = fncGetFolderPath(OFD.FileNames(0))
80:     objUISettings.SaveUICommon()
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdOpen_Click")
    End Sub

    ''' <summary>Opens a PST in its own RDO session (kept in objRdoSessionCollection under its path) and adds its folder tree.</summary>
    Public Sub LoadPST(strPSTFilePath As String)
10:     On Error GoTo L0
20:     If objRdoSessionCollection.Contains(strPSTFilePath) Then Exit Sub
30:     If Not My.Computer.FileSystem.FileExists(strPSTFilePath) Then Exit Sub
40:     objRdoSession = Nothing
50:     StartRdoSession(True)
        Dim objStore As Object = Nothing
60:     On Error Resume Next
70:     objStore = objRdoSession.LogonPstStore(strPSTFilePath)
80:     Err.Clear()
90:     On Error GoTo L0
100:    If objStore Is Nothing Then
110:        MsgBox("The PST file could not be opened: " & strPSTFilePath, vbExclamation, TOOLBARNAME)
120:        Exit Sub
130:    End If
140:    objRdoSessionCollection.Add(objRdoSession, strPSTFilePath)
150:    Dim objRootNode As TreeNode = tvAccounts.Nodes.Add(strPSTFilePath, fncGetFileName(strPSTFilePath) & " (" & fncGetFolderPath(strPSTFilePath) & ")", "pst")
160:    objRootNode.Tag = fncGetFileName(strPSTFilePath)
170:    objRootNode.Checked = lblFoldersList.Checked
180:    AddFolderNodes(objRootNode, objStore.IPMRootFolder, strPSTFilePath)
190:    objRootNode.Expand()
200:    lblFoldersList.Text = "PST files (" & objRdoSessionCollection.Count & ")"
210:    Exit Sub
L0:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.LoadPST")
    End Sub

    Private Sub AddFolderNodes(objParentNode As TreeNode, objParentFolder As Object, strPSTFilePath As String)
10:     On Error GoTo L0
20:     For Each objFolder As Object In objParentFolder.Folders
            Dim strCaption As String
30:         If Sql <> "" Then
40:             strCaption = objFolder.Name & " (" & objFolder.Items.Restrict(Sql).Count & "/" & objFolder.Items.Count & ")"
50:         Else
60:             strCaption = objFolder.Name & " (" & objFolder.Items.Count & ")"
70:         End If
80:         Dim objNode As TreeNode = objParentNode.Nodes.Add(objFolder.EntryID, strCaption, "folder")
90:         objNode.Tag = strPSTFilePath & "|" & objFolder.Name & "|" & objFolder.FolderPath & "|" & objFolder.StoreID & "|" & objFolder.EntryID & "|"
100:        objNode.Checked = lblFoldersList.Checked
110:        AddFolderNodes(objNode, objFolder, strPSTFilePath)
120:    Next
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.AddFolderNodes")
    End Sub

    ''' <summary>Called by frmBatchConvert when switching to advanced mode: the same PSTs and their tree.</summary>
    Public Sub CopyAccountsFromSimpleMode(tvAccountsSimple As TreeView)
10:     On Error GoTo L0
20:     tvAccounts.Nodes.Clear()
30:     If objRdoSessionCollection.Count > 0 Then
40:         CopyTreeNodes(tvAccountsSimple, tvAccounts)
50:         tvAccounts.ExpandAll()
60:     End If
70:     lblFoldersList.Text = "PST files (" & objRdoSessionCollection.Count & ")"
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.CopyAccountsFromSimpleMode")
    End Sub

    ''' <summary>Lists the messages of the selected folder (after the filter) and makes it the chosen folder.</summary>
    Private Sub tvAccounts_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterSelect
10:     On Error GoTo L0
20:     setSelectedNodeImage(e.Node)
30:     lvEmails.Items.Clear()
40:     If e.Node.Parent Is Nothing Then Exit Sub
50:     ChosenPstFilePath = GetPstFilePathFromTag(e.Node.Tag)
60:     ChosenPstFolderPath = GetPstFolderPathFromTag(e.Node.Tag)
70:     ChosenPstFolderStoreID = GetPstFolderStoreIDFromTag(e.Node.Tag)
80:     ChosenPstFolderEntryID = GetPstFolderEntryIDFromTag(e.Node.Tag)
90:     objRdoSession = objRdoSessionCollection.Item(ChosenPstFilePath)
100:    Dim objFolder As Object = objRdoSession.GetFolderFromID(ChosenPstFolderEntryID, ChosenPstFolderStoreID)
110:    If objFolder Is Nothing Then Exit Sub
120:    objFilteredItems = If(Sql <> "", objFolder.Items.Restrict(Sql), objFolder.Items)
130:    objFilteredItems.Sort("ReceivedTime", True)
140:    lvEmails.BeginUpdate()
150:    For Each objItem As Object In objFilteredItems
160:        Dim lvItem As ListViewItem = lvEmails.Items.Add(objItem.EntryID, CStr(objItem.Subject), "")
170:        lvItem.SubItems.Add(CStr(objItem.SenderName))
180:        lvItem.SubItems.Add(CStr(objItem.ReceivedTime))
190:        lvItem.SubItems.Add(CStr(objItem.Size))
200:        lvItem.Tag = objItem.StoreID
210:    Next
220:    lvEmails.EndUpdate()
230:    TotalEmails = lvEmails.Items.Count
240:    lblStatus.Text = TotalEmails & " items in " & ChosenPstFolderPath & "   " & If(Sql <> "", CONST_FILTER_APPLIED, CONST_NO_FILTER)
250:    Exit Sub
L0:
260:    lvEmails.EndUpdate()
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.tvAccounts_AfterSelect")
    End Sub

    Private Sub cmdClosePst_Click(sender As Object, e As EventArgs) Handles cmdClosePst.Click
10:     On Error GoTo L0
20:     Dim objNode As TreeNode = tvAccounts.SelectedNode
30:     If objNode Is Nothing Then Exit Sub
40:     While objNode.Parent IsNot Nothing
50:         objNode = objNode.Parent
60:     End While
70:     If objRdoSessionCollection.Contains(objNode.Name) Then objRdoSessionCollection.Remove(objNode.Name)
80:     objNode.Remove()
90:     lvEmails.Items.Clear()
100:    ChosenPstFolderPath = ""
110:    lblFoldersList.Text = "PST files (" & objRdoSessionCollection.Count & ")"
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdClosePst_Click")
    End Sub

    Private Sub lblFoldersList_CheckedChanged(sender As Object, e As EventArgs) Handles lblFoldersList.CheckedChanged
        For Each objNode As TreeNode In tvAccounts.Nodes
            CheckAll(objNode, lblFoldersList.Checked)
        Next
    End Sub

    Private Sub CheckAll(objNode As TreeNode, blnChecked As Boolean)
        objNode.Checked = blnChecked
        For Each objChild As TreeNode In objNode.Nodes
            CheckAll(objChild, blnChecked)
        Next
    End Sub

    ''' <summary>The checked folders of every open PST, each to its own .mbox under the chosen folder (the PST's folder tree is kept).</summary>
    Private Sub cmdSaveAsMboxFolders_Click(sender As Object, e As EventArgs) Handles cmdSaveAsMboxFolders.Click
10:     On Error GoTo L0
20:     If tvAccounts.Nodes.Count = 0 Then Exit Sub
30:     If Not AskForDestinationFolder() Then Exit Sub
40:     colPSTs.Clear()
50:     colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
60:     For Each objPstNode As TreeNode In tvAccounts.Nodes
70:         colPSTs.Add(objPstNode.Name, objPstNode.Tag)
80:         Dim colFolders As New Dictionary(Of String, String)
90:         CollectCheckedFolders(objPstNode, colFolders)
100:        If colFolders.Count > 0 Then colFoldersCollection.Add(objPstNode.Name, colFolders)
110:    Next
120:    If colFoldersCollection.Count = 0 Then
130:        MsgBox("You have not checked any folders in the PST stores", vbInformation, TOOLBARNAME)
140:        Exit Sub
150:    End If
160:    RunWork(eBatchMode.eBatchAccountToMbox)
170:    Exit Sub
L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveAsMboxFolders_Click")
    End Sub

    Private Sub CollectCheckedFolders(objNode As TreeNode, colFolders As Dictionary(Of String, String))
        For Each objChild As TreeNode In objNode.Nodes
            If objChild.Checked Then
                Dim strPath As String = GetPstFolderPathFromTag(objChild.Tag)
                If Not colFolders.ContainsKey(strPath) Then colFolders.Add(strPath, objChild.Tag)
            End If
            CollectCheckedFolders(objChild, colFolders)
        Next
    End Sub

    ''' <summary>The chosen folder to one .mbox file (asked for), or, with splitting on, to several under a chosen folder.</summary>
    Private Sub cmdSaveAsMboxFolder_Click(sender As Object, e As EventArgs) Handles cmdSaveAsMboxFolder.Click
10:     On Error GoTo L0
20:     If ChosenPstFolderPath = "" Then
30:         MsgBox("Select a folder of a PST first.", vbInformation, TOOLBARNAME)
40:         Exit Sub
50:     End If
60:     If objGlobalSettings.intCreateMultipleMboxFiles <> 0 Then
70:         If Not AskForDestinationFolder() Then Exit Sub
80:     Else
90:         SFD.OverwritePrompt = True
100:        SFD.FileName = RemoveBracketsFromName(GetFolderNameFromPath(ChosenPstFolderPath)) & CONST_MBOX_EXTENSION
110:        If SFD.ShowDialog() <> DialogResult.OK Then Exit Sub
120:        If File.Exists(SFD.FileName) Then File.Delete(SFD.FileName)
130:        ChosenMboxFile = SFD.FileName
140:    End If
150:    RunWork(eBatchMode.eBatchFolderToMbox)
160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveAsMboxFolder_Click")
    End Sub

    ''' <summary>The checked messages (or, when none is checked, the selected ones) appended to an existing or new MBOX file.</summary>
    Private Sub cmdSaveAsMboxEmails_Click(sender As Object, e As EventArgs) Handles cmdSaveAsMboxEmails.Click
10:     On Error GoTo L0
20:     colItems.Clear()
30:     For Each lvItem As ListViewItem In If(lvEmails.CheckedItems.Count > 0, CType(lvEmails.CheckedItems, IEnumerable), lvEmails.SelectedItems)
40:         If Not colItems.ContainsKey(lvItem.Name) Then colItems.Add(lvItem.Name, CStr(lvItem.Tag))
50:     Next
60:     If colItems.Count = 0 Then
70:         MsgBox("Check or select the emails to save first.", vbInformation, TOOLBARNAME)
80:         Exit Sub
90:     End If
100:    SFD.OverwritePrompt = False
110:    SFD.FileName = ""
120:    If SFD.ShowDialog() <> DialogResult.OK Then Exit Sub
130:    ChosenMboxFile = SFD.FileName
140:    RunWork(eBatchMode.eBatchEmailsToMbox)
150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveAsMboxEmails_Click")
    End Sub

    Private Function AskForDestinationFolder() As Boolean
10:     On Error GoTo L0
20:     If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then FBD.SelectedPath = objUISettings.FolderDestinationFolder
30:     FBD.ShowNewFolderButton = True
40:     FBD.Description = "Choose a destination folder from your disk where the MBOX files would be saved."
50:     If FBD.ShowDialog() <> DialogResult.OK Then Return False
60:     strPdfDestinationFolder = FBD.SelectedPath
70:     objUISettings.FolderDestinationFolder = FBD.SelectedPath
80:     objUISettings.SaveUICommon()
90:     Return True
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.AskForDestinationFolder")
    End Function

    ''' <summary>Licence check, then the work in fProgress.</summary>
    Private Sub RunWork(enMode As eBatchMode)
10:     On Error GoTo L0
20:     If IsValidCall() = False Then Exit Sub
30:     WorkMode = enMode
40:     frmOutlookAlert = New fProgress
50:     frmOutlookAlert.SQL = Sql
60:     frmOutlookAlert.ShowDialog(Me)
70:     frmOutlookAlert = Nothing
80:     lblStatus.Text = "Done."
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.RunWork")
    End Sub

    Private Sub cmdFilter_Click(sender As Object, e As EventArgs) Handles cmdFilter.Click
10:     On Error GoTo L0
20:     Dim frmNewFilter As New frmFilters
30:     frmNewFilter.setCaptions()
40:     With frmNewFilter
50:         .tbKeywords.Text = enFilterData.fKeyword
60:         .cmbIn.SelectedIndex = Math.Max(0, enFilterData.fIn)
70:         .tbFrom.Text = enFilterData.fFrom
80:         .tbTo.Text = enFilterData.fTo
90:     End With
100:    Select Case frmNewFilter.ShowDialog()
            Case DialogResult.OK
110:            enFilterData = Nothing
120:            With frmNewFilter
130:                enFilterData.fKeyword = .tbKeywords.Text
140:                enFilterData.fIn = .cmbIn.SelectedIndex
150:                enFilterData.fFrom = .tbFrom.Text
160:                enFilterData.fTo = .tbTo.Text
170:                enFilterData.fTime = .cmbTime.Text
180:                enFilterData.fTimeValue = .cmbTimeValue.Text
190:                enFilterData.dteStartDate = .dtStart.Value
200:                enFilterData.dteEndDate = .dtEnd.Value
210:            End With
220:            Sql = GetSQL()
230:        Case DialogResult.Abort
240:            Sql = ""
250:            enFilterData = Nothing
260:    End Select
270:    If tvAccounts.SelectedNode IsNot Nothing Then tvAccounts_AfterSelect(tvAccounts, New TreeViewEventArgs(tvAccounts.SelectedNode))
280:    Exit Sub
L0:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdFilter_Click")
    End Sub

    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
        Dim frmSettings As New fSettings
        frmSettings.ShowDialog(Me)
    End Sub

    Private Sub cmdSimpleMode_Click(sender As Object, e As EventArgs) Handles cmdSimpleMode.Click
10:     On Error GoTo L0
20:     blnCancel = True
30:     Me.DialogResult = DialogResult.Cancel
40:     Me.Hide()
50:     frmbatch = New frmBatchConvert
60:     frmbatch.CopyAccountsFromAdvancedMode(tvAccounts)
70:     frmbatch.ShowDialog()
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSimpleMode_Click")
    End Sub

    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If blnCancel = False Then subEnd()
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub

    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        Dim frmLic As New fLicense
        frmLic.ShowDialog(Me)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim frm As New frmAbout
        frm.ShowDialog(Me)
    End Sub
End Class
