''' <summary>
''' Lets the user pick disk folders holding MBOX files, shows them as a checkable tree, and converts
''' the checked files into a new or an existing PST. Folder nodes are keyed by full directory path
''' and file nodes by full file path, and later code depends on that: the conversion walk reads node
''' Names back as paths, and the subfolder toggle rebuilds the tree from the top-level Names.
''' subSaveMboxFoldersToPst fills the shared colMboxFiles, colRootMBOXFolders, OutputPstFile,
''' RdoFolderPath and WorkMode before it opens fProgress modally. blnLoaded guards the subfolder
''' toggle during Load, and blnCancel stops FormClosing from calling subEnd when the user switches
''' to advanced mode.
''' </summary>
Public Class frmBatchConvert

    ''' <summary>
    ''' Set to True only by cmdAdvancedMode_Click, so that closing this form on the way to fMain
    ''' skips subEnd in FormClosing.
    ''' </summary>
    Private blnCancel As Boolean = False
    ''' <summary>
    ''' Stays False while Load copies the saved setting into chkIncludeSubFolders, so the
    ''' CheckedChanged handler does not rebuild the tree during startup.
    ''' </summary>
    Private blnLoaded As Boolean = False

    ''' <summary>
    ''' Shows the cmsHelp menu for the help button, using the shared ShowPopUpMenuButton helper.
    ''' </summary>
    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ShowPopUpMenuButton(cmsHelp, cmdHelp)
    End Sub

    ''' <summary>
    ''' Handles cmdOpenPst. Each OK in the folder dialog appends one more top-level root, and
    ''' earlier roots stay in the tree, so several folders can be added one after another.
    ''' </summary>
    Private Sub cmdAddAccounts_Click(sender As Object, e As EventArgs) Handles cmdOpenPst.Click
10:     On Error GoTo L0
20:     FBD.Description = "Choose a folder from your disk where the MBOX files are located."
30:     If FBD.ShowDialog() = DialogResult.OK Then
            ' Adds the chosen folder as a new root. Subfolders are added only when
            ' chkIncludeSubFolders is checked.
            LoadFoldersToTreeView(FBD.SelectedPath)
580:    End If
140:    If (tvAccounts.Nodes.Count > 0) Then
150:        Call tvAccounts.ExpandAll()
160:        cmdStartBatchConversionToPdf.Enabled = True
            ' The start and remove buttons are enabled only after the tree has at least one root.
            ' A cancelled dialog on an empty tree leaves them disabled.
            cmdRemoveFolder.Enabled = True
170:    End If
180:    Exit Sub
' Every handler in this form follows the same pattern: any runtime error jumps to L0 and is passed
' to subGlobalErrorHandler with its description, number, Erl() value and a routine name.
L0:
190:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdOpen_Click")
    End Sub

    ''' <summary>
    ''' Builds one root node for RootFolder and adds, always checked, the *.mbox files found
    ''' directly inside it. With a GetFilesCount result of 12, the text gets " (12)" after the
    ''' folder name. With 0, no count is shown. The folder path from fncGetFolderPath is added in
    ''' brackets. The root's check state copies lblAccountsList, and the label is then rewritten
    ''' with the new top-level count.
    ''' </summary>
    Private Sub LoadFoldersToTreeView(RootFolder As String)
10:     On Error GoTo L0
30:     Dim oFolder As IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(RootFolder)
50:     Dim folderRootNode As TreeNode = Nothing
60:     Dim folderRootNode1 As TreeNode = Nothing
70:     Dim intfolderCount As Integer = 0
80:     Dim strImageKey As String = ""
90:     Dim intRootPstMessages As Integer = 0
100:    Dim strRootPstMessageCount As String = ""
110:    Dim oFiles() As IO.FileInfo
120:    Dim rootnode As TreeNode
130:    intRootPstMessages = GetFilesCount(RootFolder)
140:    If intRootPstMessages > 0 Then
150:        strRootPstMessageCount = " (" & intRootPstMessages & ")"
160:    End If
170:    folderRootNode = tvAccounts.Nodes.Add(RootFolder, GetFolderNameFromPath(RootFolder) & strRootPstMessageCount & " [" & fncGetFolderPath(RootFolder) & "]", "folder-home")
180:    folderRootNode.Tag = GetFolderNameFromPath(RootFolder)
190:    folderRootNode.Checked = lblAccountsList.Checked
200:    oFiles = oFolder.GetFiles("*.mbox", IO.SearchOption.TopDirectoryOnly)
210:    For Each oFile As IO.FileInfo In oFiles
220:        rootnode = folderRootNode.Nodes.Add(oFile.FullName, oFile.Name, "mbox")
230:        rootnode.Checked = True
240:    Next
250:    If chkIncludeSubFolders.Checked Then
260:        If oFolder.GetDirectories().Count > 0 Then
270:            Call ScanFolders(folderRootNode, oFolder)
280:        End If
290:    End If
300:    folderRootNode.ExpandAll()
310:    folderRootNode = Nothing
320:    Dim acctCount As Integer = 0
330:    For Each Node As TreeNode In tvAccounts.Nodes
340:        acctCount = acctCount + 1
350:    Next
370:    lblAccountsList.Text = "MBOX Folders (" & tvAccounts.Nodes.Count & ")"
380:    Exit Sub
' On error, nodes already added stay in the tree, and the label may still show the old count.
L0:
390:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.LoadPST")
    End Sub

    ''' <summary>
    ''' Adds, depth first, one node per subdirectory of oufFolder under objFolderNode. Each
    ''' subfolder's *.mbox files are added before recursion reaches its own subdirectories. Unlike
    ''' the root, a subfolder always shows its count, so an empty one reads "Name (0)".
    ''' </summary>
    Private Sub ScanFolders(ByRef objFolderNode As TreeNode,
                        oufFolder As IO.DirectoryInfo)
10:     On Error GoTo L0
20:     Dim strImageKey As String = ""
40:     Dim folderSubNode As TreeNode
50:     Dim intPstMessages As Integer = 0
60:     Dim strPstMessageCount As String = ""
70:     Dim objSubFolder As Object = Nothing
80:     Dim oFiles() As IO.FileInfo
        ' Each file node's key is the full file path. ScanPSTNodes later checks that path with
        ' FileExists.
        Dim rootnode As TreeNode
90:     For Each oSubFolder As IO.DirectoryInfo In oufFolder.GetDirectories()
140:        intPstMessages = GetFilesCount(oSubFolder.FullName)
150:        strPstMessageCount = oSubFolder.Name & " (" & intPstMessages & ")"
160:        strImageKey = "folder"
170:        folderSubNode = objFolderNode.Nodes.Add(oSubFolder.FullName, strPstMessageCount, strImageKey)
180:        folderSubNode.Checked = lblAccountsList.Checked
100:        oFiles = oSubFolder.GetFiles("*.mbox", IO.SearchOption.TopDirectoryOnly)
110:        For Each oFile As IO.FileInfo In oFiles
120:            rootnode = folderSubNode.Nodes.Add(oFile.FullName, oFile.Name, "mbox")
                ' New file nodes start checked whatever lblAccountsList says. Only folder nodes
                ' follow that checkbox.
                rootnode.Checked = True
130:        Next
190:        If oSubFolder.GetDirectories().Count > 0 Then
200:            Call ScanFolders(folderSubNode, oSubFolder)
210:        End If
220:        objSubFolder = Nothing
230:    Next
240:    Exit Sub
' An error inside one subfolder ends the loop at that level, so later sibling folders are not
' added.
L0:
250:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ScanFolders")
    End Sub

    ''' <summary>
    ''' Returns every path chosen in OFD, or Nothing if the dialog is cancelled. The dialog opens in
    ''' the last remembered PST folder if it still exists. Only the first chosen file's folder is
    ''' saved back to strPSTFolder. OFD is shared with OpenFileFromDiskSingle, which sets
    ''' Multiselect to False, so whether several files can be picked here depends on that earlier
    ''' call.
    ''' </summary>
    Public Function OpenFileFromDisk(ByVal strFilter As String) As String()
10:     On Error GoTo L0
20:     Dim arrSelectedFiles As String() = Nothing
30:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) = True Then
40:         OFD.InitialDirectory = objUISettings.strPSTFolder
50:     End If
60:     OFD.Filter = strFilter
70:     OFD.FileName = ""
80:     If OFD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
90:         arrSelectedFiles = OFD.FileNames
100:        Dim sFilePath As String = ""
110:        If arrSelectedFiles.Count > 0 Then
120:            sFilePath = arrSelectedFiles(0)
130:            If My.Computer.FileSystem.FileExists(sFilePath) = True Then
140:                objUISettings.strPSTFolder = fncGetFolderPath(sFilePath)
150:                objUISettings.SaveUICommon()
160:            End If
170:        End If
180:    End If
190:    Return arrSelectedFiles
200:    Exit Function
' After the handler runs, the function returns Nothing.
L0:
210:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.OpenFileFromDisk")
    End Function

    ''' <summary>
    ''' Handles lblAccountsList's CheckedChanged. Its check state is pushed onto every node at every
    ''' depth, so files and folders all end up with the same state.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAccountsList.CheckedChanged
10:     On Error GoTo L0
20:     For Each Node As TreeNode In tvAccounts.Nodes
30:         Node.Checked = lblAccountsList.Checked
            ' Recursion is needed because setting Node.Checked does not change the node's
            ' children.
            checkNodes(Node)
40:     Next
50:     Exit Sub
L0:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.lblFoldersList_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Sets each descendant of objParentNode to lblAccountsList's check state, depth first.
    ''' </summary>
    Private Sub checkNodes(ByVal objParentNode As TreeNode)
10:     On Error GoTo L0
20:     For Each Node As TreeNode In objParentNode.Nodes
30:         Node.Checked = lblAccountsList.Checked
            checkNodes(Node)
40:     Next
50:     Exit Sub
L0:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.checkNodes")
    End Sub

    ''' <summary>
    ''' Sets up the tree images and the window title with the licence state and GetBitness. It then
    ''' restores the include-subfolders option from objUISettings. blnLoaded is set to True only
    ''' after that restore, so the restore does not trigger ResetTreeViewNodes.
    ''' </summary>
    Private Sub frmBatchConvert_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     blnLoaded = False
30:     tvAccounts.ImageList = il16
40:     Dim strLicenceStatus As String = ""
50:     If blnRegistered Then
60:         strLicenceStatus = "REGISTERED EDITION"
70:     Else
80:         strLicenceStatus = "TRIAL EDITION"
90:     End If
100:    Dim strTrialDays As String = ""
110:    If blnEval And Not blnRegistered Then
120:        strTrialDays = strLicenceStatus & " (" & intRemainingdays & " days remaining)"
130:    Else
140:        strTrialDays = strLicenceStatus
150:    End If
160:    lblAccountsList.Text = "MBOX Folders (" & tvAccounts.Nodes.Count & ")"
170:    Me.Text = "PeldeNor MBOX to PST Converter - Simple Mode (" & fncAppVersion() & ") " & strLicenceStatus & " " & GetBitness()
180:    chkIncludeSubFolders.Checked = objUISettings.intIncludeSubfolders
190:    blnLoaded = True
200:    Exit Sub
' An error here leaves blnLoaded False, and the subfolder checkbox then does nothing for the life
' of the form.
L0:
210:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.frmBatchConvert_Load")
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        Call OpenHelpPDFFile()
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        Call ProductUrl()
    End Sub


    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        Call LicenseInformation()
    End Sub

    ''' <summary>
    ''' Shows fLicense modally, then rebuilds the window title from blnRegistered as it stands after
    ''' objGlobalSettings.ReadSettings. Errors while closing and releasing the dialog are ignored
    ''' with Resume Next and cleared, so only later steps reach L0. This title leaves out the mode
    ''' and bitness parts that Load adds.
    ''' </summary>
    Sub LicenseInformation()
10:     On Error GoTo L0
20:     Dim fAbt As New fLicense()
30:     fAbt.ShowDialog()
40:     On Error Resume Next
50:     fAbt.Close()
60:     fAbt = Nothing
70:     Err.Clear()
80:     Dim strLicenceStatus As String = ""
90:     objGlobalSettings.ReadSettings()
100:    If blnRegistered Then
110:        strLicenceStatus = "REGISTERED EDITION"
120:    Else
130:        strLicenceStatus = "TRIAL EDITION"
140:    End If
150:    Me.Text = "PeldeNor MBOX to PST Converter (" & fncAppVersion() & ") " & strLicenceStatus
160:    Exit Sub
L0:
170:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.LicenseInformation")
    End Sub

    ''' <summary>
    ''' Shows the about box modally. Nothing is read back from it.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
10:     On Error GoTo L0
20:     Dim frmAbout As New frmAbout()
30:     frmAbout.ShowDialog()
40:     frmAbout = Nothing
50:     Exit Sub
L0:
60:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.AboutToolStripMenuItem_Click")
    End Sub

    ''' <summary>
    ''' The start button does not convert anything directly. It opens cmsRoot through
    ''' ShowPopUpMenuButton. Conversion starts from the ToolStripMenuItem3 and ToolStripMenuItem4
    ''' handlers below.
    ''' </summary>
    Private Sub cmdStartBatchConversionToPdf_Click(sender As Object, e As EventArgs) Handles cmdStartBatchConversionToPdf.Click
        ShowPopUpMenuButton(cmsRoot, cmdStartBatchConversionToPdf)
    End Sub

    ''' <summary>
    ''' Returns one chosen file path, or "" if the dialog is cancelled. Setting Multiselect to False
    ''' here also affects later OpenFileFromDisk calls. The folder is saved to strPSTFolder only if
    ''' the chosen file exists.
    ''' </summary>
    Public Function OpenFileFromDiskSingle(ByVal strFilter As String) As String
10:     On Error GoTo L0
20:     Dim sSelectedFilePath As String = ""
30:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) = True Then
40:         OFD.InitialDirectory = objUISettings.strPSTFolder
50:     End If
60:     OFD.Multiselect = False
70:     OFD.Filter = strFilter
80:     OFD.FileName = ""
90:     If OFD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
100:        sSelectedFilePath = OFD.FileName
110:        If My.Computer.FileSystem.FileExists(sSelectedFilePath) = True Then
120:            objUISettings.strPSTFolder = fncGetFolderPath(sSelectedFilePath)
130:            objUISettings.SaveUICommon()
140:        End If
150:    End If
160:    Return sSelectedFilePath
170:    Exit Function
L0:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.OpenFileFromDiskSingle")
    End Function

    ''' <summary>
    ''' Returns the path chosen in SaveFileDialog1, or "" if the dialog is cancelled. The dialog
    ''' opens in EmailDestinationFolder and suggests filename. The chosen folder is saved before
    ''' FileName is read again under Resume Next.
    ''' </summary>
    Public Function SaveFileToDisk(ByVal strFilter As String, Optional ByVal filename As String = "") As String
10:     On Error GoTo L9
20:     Dim sFilePath As String = ""
30:     Dim intTooLongCounter As Integer = 0
        ' The loop only repeats when reading FileName raises error 5. Every other outcome leaves
        ' it through L1, L2 or L3.
        Do
40:         If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) = True Then
50:             SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
60:         End If
70:         SaveFileDialog1.Filter = strFilter
80:         SaveFileDialog1.FileName = filename
90:         On Error Resume Next
100:        If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
110:            objUISettings.EmailDestinationFolder = fncGetFolderPath(SaveFileDialog1.FileName)
120:            objUISettings.SaveUICommon()
130:            On Error Resume Next
140:            sFilePath = SaveFileDialog1.FileName
150:            If Err.Number = 5 Then
                    ' The first three error-5 results (counter 0, 1, 2) show a message naming the
                    ' suggested filename and reopen the dialog. The fourth, with the counter at 3,
                    ' goes to L1.
                    If intTooLongCounter <= 2 Then
160:                    Err.Clear()
170:                    intTooLongCounter = intTooLongCounter + 1
180:                    MsgBox(filename & vbNewLine & vbNewLine & "Path is too long. Try with a shorter name.", vbExclamation)
190:                    Continue Do
                    Else
                        GoTo L1
                    End If
                Else
                    GoTo L2
                End If
            Else
                GoTo L3
            End If
        Loop
' Reached only after repeated error 5. Shows the error text and exits without assigning a return
' value, so callers receive Nothing rather than "".
L1:
210:    MsgBox("Cannot Output because of the following error:" & vbNewLine & Err.Description, vbCritical)
220:    Err.Clear()
230:    Exit Function
' Reached after OK when the error was not 5. With no error the path is returned, and any other
' error goes to the global handler.
L2:
260:    If Err.Number = 0 Then
            GoTo L3
        Else
            GoTo L9
        End If
' The shared success and cancel exit. sFilePath is still "" when the dialog was cancelled.
L3:
290:    Err.Clear()
300:    Return sFilePath
310:    Exit Function
' Reached only through L2, because Resume Next is in force from the dialog call onward.
L9:
320:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.SaveFileToDisk")
    End Function

    ''' <summary>
    ''' Switches to fMain. blnCancel must be set before Close so that FormClosing skips subEnd. The
    ''' current tree is copied into fMain, which is then shown modally, so this handler does not
    ''' return until fMain closes.
    ''' </summary>
    Private Sub cmdAdvancedMode_Click(sender As Object, e As EventArgs) Handles cmdAdvancedMode.Click
10:     On Error GoTo L0
20:     blnCancel = True
30:     DialogResult = Windows.Forms.DialogResult.Cancel
40:     Me.Hide()
50:     Me.Close()
60:     frmMain = New fMain()
70:     frmMain.CopyAccountsFromSimpleMode(tvAccounts)
80:     frmMain.ShowDialog()
90:     Exit Sub
L0:
100:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdAdvancedMode_Click")
    End Sub

    ''' <summary>
    ''' Replaces this tree with the one from fMain through CopyTreeNodes. The start button is
    ''' enabled only when the source tree has roots, and the label takes its count from the source
    ''' tree. cmdRemoveFolder is not changed here.
    ''' </summary>
    Public Sub CopyAccountsFromAdvancedMode(tvAccountsAdvanced As System.Windows.Forms.TreeView)
10:     On Error GoTo L0
20:     tvAccounts.Nodes.Clear()
30:     tvAccounts.ImageList = il16
40:     Me.cmdStartBatchConversionToPdf.Enabled = False
50:     If (tvAccountsAdvanced.Nodes.Count > 0) Then
60:         CopyTreeNodes(tvAccountsAdvanced, tvAccounts)
70:         lblAccountsList.Text = "MBOX Folders (" & tvAccountsAdvanced.Nodes.Count & ")"
80:         Me.cmdStartBatchConversionToPdf.Enabled = True
90:         Call tvAccounts.ExpandAll()
140:    End If
150:    Exit Sub
L0:
160:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.CopyAccountsFromAdvancedMode")
    End Sub

    ''' <summary>
    ''' Saves the include-subfolders option on every close. subEnd runs only when the form is not
    ''' closing because of the switch to advanced mode.
    ''' </summary>
    Private Sub frmBatchConvert_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
10:     On Error GoTo L0
20:     objUISettings.intIncludeSubfolders = chkIncludeSubFolders.Checked
30:     objUISettings.SaveUICommon()
40:     If Not blnCancel Then
50:         Call subEnd()
60:     End If
70:     Exit Sub
L0:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.frmBatchConvert_FormClosing")
    End Sub

    ''' <summary>
    ''' Walks the Parent links up to the top-level node. A node that is already top-level is
    ''' returned unchanged.
    ''' </summary>
    Private Function FindRootNode(ByVal treeNode As TreeNode) As TreeNode
10:     On Error GoTo L0
20:     While treeNode.Parent IsNot Nothing
30:         treeNode = treeNode.Parent
40:     End While
50:     Return treeNode
60:     Exit Function
L0:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.FindRootNode")
        ' Callers get Nothing if the walk fails.
        Return Nothing
    End Function

    Private Sub tvAccounts_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterSelect
        ' Copies ImageKey into SelectedImageKey, so a selected node keeps its own folder or mbox
        ' icon.
        e.Node.SelectedImageKey = e.Node.ImageKey
    End Sub

    ''' <summary>
    ''' Removes the whole top-level folder that contains the selection, not just the selected node.
    ''' Selecting a file two levels down removes its root and everything under it. The remove button
    ''' is disabled once the tree is empty.
    ''' </summary>
    Private Sub cmdRemoveFolder_Click(sender As Object, e As EventArgs) Handles cmdRemoveFolder.Click
10:     On Error GoTo L0
20:     Dim selectedNode As TreeNode = Nothing
30:     selectedNode = tvAccounts.SelectedNode
40:     If selectedNode IsNot Nothing Then
50:         If selectedNode.Parent IsNot Nothing Then
60:             selectedNode = FindRootNode(selectedNode)
70:         End If
80:         selectedNode.Remove()
90:         lblAccountsList.Text = "MBOX Folders (" & tvAccounts.Nodes.Count & ")"
100:    End If
110:    If tvAccounts.Nodes.Count = 0 Then
120:        cmdRemoveFolder.Enabled = False
130:    End If
140:    selectedNode = Nothing
150:    Exit Sub
L0:
160:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdRemoveFolder_Click")
    End Sub

    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        ' True asks for a new PST file through the save dialog.
        subSaveMboxFoldersToPst(True)
    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        ' False adds into an existing PST chosen with the open dialog, and then a folder chosen in
        ' frmPST.
        subSaveMboxFoldersToPst(False)
    End Sub

    ''' <summary>
    ''' Collects every checked MBOX file in the tree and starts the conversion. It clears the shared
    ''' collections and output fields, asks for the target PST, and sets WorkMode. It then fills
    ''' colRootMBOXFolders with each top-level Name and colMboxFiles with checked file paths, and
    ''' shows fProgress modally. If no file is collected it exits after WorkMode and
    ''' colRootMBOXFolders are already set.
    ''' </summary>
    Private Sub subSaveMboxFoldersToPst(blnNewPst As Boolean)
10:     On Error GoTo L0
20:     If Not IsValidCall() Then
            ' Nothing is cleared or changed when IsValidCall returns False.
            Exit Sub
        End If
30:     Dim blnContinue As Boolean = False
        ' Both dictionaries are keyed by path, so a file reachable from two roots, for example a
        ' folder added twice, is queued once. With exactly one root, the new-PST name is suggested
        ' from that root's Name. With two or more roots, the suggestion is "".
        colMboxFiles.Clear()
40:     colRootMBOXFolders.Clear()
50:     OutputPstFile = ""
60:     RdoFolderPath = ""
70:     If tvAccounts.Nodes.Count > 0 Then
80:         Dim sChoosePstFile As String = ""
90:         If blnNewPst = False Then
100:            sChoosePstFile = OpenFileFromDiskSingle("PST File (*.pst)|*.pst")
110:        Else
120:            Dim filename As String = ""
130:            If tvAccounts.Nodes.Count = 1 Then
140:                filename = GetFolderNameFromPath(tvAccounts.Nodes(0).Name)
150:            End If
160:            sChoosePstFile = SaveFileToDisk("PST File (*.pst)|*.pst", filename)
170:        End If
180:        If sChoosePstFile <> "" Then
190:            blnContinue = True
200:            If blnNewPst = False Then
210:                Dim frmPST As New frmPST
220:                frmPST.PstFile = sChoosePstFile
230:                If frmPST.ShowDialog() = DialogResult.OK Then
240:                    RdoFolderPath = frmPST.RdoFolderPath
250:                    If RdoFolderPath <> "" Then
260:                        blnContinue = True
270:                    End If
280:                End If
290:            Else
300:                OutputPstFile = sChoosePstFile
310:            End If
320:            If blnContinue = True Then
330:                WorkMode = eBatchMode.eBatchMultipleMboxFoldersToPst
340:                Dim rootFolderPath As String = ""
350:                Dim mboxFilePath As String = ""
360:                For Each myNode As TreeNode In tvAccounts.Nodes
370:                    rootFolderPath = myNode.Name
380:                    If colRootMBOXFolders.ContainsKey(rootFolderPath) = False Then
390:                        colRootMBOXFolders.Add(rootFolderPath, rootFolderPath)
400:                    End If
410:                    mboxFilePath = ""
420:                    If myNode.Checked Then
430:                        If GetExtensionNameWithoutDotFromFileName(myNode.Text) = "mbox" And My.Computer.FileSystem.FileExists(myNode.Name) = True Then
440:                            mboxFilePath = myNode.Name
450:                            If colMboxFiles.ContainsKey(mboxFilePath) = False Then
460:                                colMboxFiles.Add(mboxFilePath, mboxFilePath)
470:                            End If
480:                        End If
490:                    End If
500:                    If myNode.Nodes.Count > 0 Then
510:                        Call ScanPSTNodes(myNode, colMboxFiles)
520:                    End If
530:                Next
540:                If colMboxFiles.Count = 0 Then
550:                    MsgBox("You have not checked any MBOX files", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "MBOX to PST Converter")
560:                    Exit Sub
                    End If
580:                frmOutlookAlert = New fProgress
590:                frmOutlookAlert.ShowDialog(Me)
600:            End If
610:        End If
620:    End If
630:    Exit Sub
' An error after fProgress has been created can leave WorkMode and the shared collections filled.
L0:
640:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSaveMboxFoldersToPst")
    End Sub

    ''' <summary>
    ''' Adds each checked descendant whose text has an mbox extension and whose Name is an existing
    ''' file. Folder nodes fail FileExists, because their Name is a directory path. It recurses
    ''' whether or not a node is checked, so a checked file under an unchecked folder is still
    ''' queued.
    ''' </summary>
    Private Sub ScanPSTNodes(objCurrentNode As TreeNode, ByRef colMboxFiles As Dictionary(Of String, String))
10:     On Error GoTo L0
20:     Dim mboxFilePath As String = ""
30:     For Each myNode As TreeNode In objCurrentNode.Nodes
40:         If myNode.Checked Then
50:             mboxFilePath = ""
60:             If myNode.Checked Then
70:                 If GetExtensionNameWithoutDotFromFileName(myNode.Text) = "mbox" And My.Computer.FileSystem.FileExists(myNode.Name) = True Then
80:                     mboxFilePath = myNode.Name
90:                     If colMboxFiles.ContainsKey(mboxFilePath) = False Then
100:                        colMboxFiles.Add(mboxFilePath, mboxFilePath)
110:                    End If
120:                End If
130:            End If
140:        End If
150:        If myNode.Nodes.Count > 0 Then
160:            Call ScanPSTNodes(myNode, colMboxFiles)
170:        End If
180:    Next
190:    Exit Sub
L0:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ScanPSTNodes")
    End Sub

    ''' <summary>
    ''' Ignored until Load has finished. After that, toggling the option saves it and rebuilds every
    ''' root at once.
    ''' </summary>
    Private Sub chkIncludeSubFolders_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncludeSubFolders.CheckedChanged
10:     On Error GoTo L0
        If Not blnLoaded Then
            Exit Sub
        End If
20:     objUISettings.intIncludeSubfolders = chkIncludeSubFolders.Checked
30:     ResetTreeViewNodes()
40:     Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.chkIncludeSubFolders_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from its top-level Names, which are the root folder paths. The keys are
    ''' collected before Nodes.Clear because Clear discards them. Reloading resets the check state
    ''' of every file node to checked and every folder node to lblAccountsList's state. Any earlier
    ''' unchecking is lost.
    ''' </summary>
    Private Sub ResetTreeViewNodes()
10:     On Error GoTo L0
        ' colRootMBOXFolders is reused here as a scratch list, so any roots stored by an earlier
        ' conversion are overwritten.
        colRootMBOXFolders.Clear()
20:     If tvAccounts.Nodes.Count > 0 Then
30:         For Each myNode As TreeNode In tvAccounts.Nodes
40:             colRootMBOXFolders.Add(myNode.Name, myNode.Name)
50:         Next
60:         tvAccounts.Nodes.Clear()
70:         For Each rootFolder As String In colRootMBOXFolders.Keys
80:             Call LoadFoldersToTreeView(rootFolder)
90:         Next
100:    End If
110:    Exit Sub
L0:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.ResetTreeViewNodes")
    End Sub


End Class
