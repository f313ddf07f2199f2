''' <summary>
''' Lets the user pick folders of MSG files, shows each pick as a root node of tvAccounts with child
''' nodes for its subfolders and a file count per folder, and lets the user check which folders to
''' convert. Every node is keyed by its full folder path, and both the rebuild in ResetTreeViewNodes
''' and the conversion in subSaveMsgFoldersToPst read paths back from those keys. A conversion asks
''' for a new or existing PST, fills the shared colFolders and colPSTs dictionaries and the shared
''' WorkMode, OutputPstFile and RdoFolderPath values, and then opens fProgress modally. Switching to
''' the advanced form hands the tree to fMain, and blnCancel then stops FormClosing from calling
''' subEnd. Most routines trap errors with On Error GoTo and report them through
''' subGlobalErrorHandler, passing Erl() so the report names the last numeric label reached.
''' </summary>
Public Class frmBatchConvert
    ''' <summary>
    ''' Set only when leaving for advanced mode; while it is True, closing this form does not call
    ''' subEnd.
    ''' </summary>
    Private blnCancel As Boolean = False
    ''' <summary>
    ''' Stays False during Load, so restoring chkIncludeSubFolders from saved settings does not
    ''' trigger a tree rebuild through its CheckedChanged handler.
    ''' </summary>
    Private blnLoaded As Boolean = False

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        ShowPopUpMenuButton(cmsHelp, cmdHelp)
    End Sub

    ''' <summary>
    ''' Each confirmed pick adds one more root folder, and roots already in the tree stay.
    ''' </summary>
    Private Sub cmdAddAccounts_Click(sender As Object, e As EventArgs) Handles cmdOpenPst.Click
        ' Error handling
10:
        On Error GoTo L0

20:
        FBD.Description = "Choose a folder from your disk where the MSG files are located."
30:
        If FBD.ShowDialog = DialogResult.OK Then
            LoadFoldersToTreeView(FBD.SelectedPath)
580:
        End If

140:
        ' Runs even when the dialog is cancelled, so the buttons are enabled whenever any root is
        ' already present.
        If tvAccounts.Nodes.Count > 0 Then

150:
            tvAccounts.ExpandAll()
160:
            cmdStartBatchConversionToPdf.Enabled = True
            cmdRemoveFolder.Enabled = True
170:
        End If

180:
        Exit Sub

L0:
190:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdOpen_Click")
    End Sub

    ''' <summary>
    ''' Adds RootFolder as a new root node keyed by its full path, with the folder name in Tag and
    ''' the result of fncGetFolderPath in brackets after the name. When chkIncludeSubFolders is
    ''' checked, it adds the whole directory tree below the root. If an error occurs part way, the
    ''' handler runs and any nodes already added stay, but the list label is not updated.
    ''' </summary>
    Private Sub LoadFoldersToTreeView(RootFolder As String)
        ' Error handling
10:
        On Error GoTo L0

20:

30:
        Dim objRootFolder As System.IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(RootFolder)

40:

50:
        Dim objSubFolder As System.IO.DirectoryInfo
        Dim objPstTreeNode As TreeNode = Nothing
60:
        Dim objFolderNode As TreeNode = Nothing
70:
        Dim intFolderCount As Integer = 0

80:
        Dim strItemText As String = ""
90:
        Dim lngItemType As Integer = 0
100:
        Dim objNodes As Object = Nothing
110:
        Dim strItemCount As String = ""
120:
        intFolderCount = GetFilesCount(RootFolder)
130:
        ' The root shows a count only when it is positive; for example, 0 files gives the bare
        ' name with the bracketed path, while subfolder nodes below always show a count, even "
        ' (0)".
        If intFolderCount > 0 Then
140:
            strItemCount = " (" & intFolderCount & ")"
150:
        End If
160:
        objPstTreeNode = tvAccounts.Nodes.Add(RootFolder, GetFolderNameFromPath(RootFolder) & strItemCount & " [" & fncGetFolderPath(RootFolder) & "]", "folder-home")
170:
        objPstTreeNode.Tag = GetFolderNameFromPath(RootFolder)
180:
        ' New nodes take the current state of the check-all box, so a rebuild resets any
        ' individual checks to that state.
        objPstTreeNode.Checked = lblAccountsList.Checked
190:
        ' Without this option, only the root node exists, so a conversion sees only the root path.
        If chkIncludeSubFolders.Checked = True Then
200:
            Dim strFolderName As String = ""
210:
            Dim strImageKey As String = ""
220:
            Dim lngRootFoldersCount As Integer = 0
230:
            Dim lngSubFolderCount As Integer = 0

240:
            ' Handles the first level only; deeper levels come from ScanFolders, which is entered
            ' only when a subfolder has subfolders of its own.
            For Each objSubFolder In objRootFolder.GetDirectories
250:
                lngRootFoldersCount = lngRootFoldersCount + 1
260:
                strImageKey = "folder"
270:
                strFolderName = objSubFolder.FullName
280:
                If Not strFolderName = "" Then
290:
                    intFolderCount = GetFilesCount(strFolderName)

300:
                    strItemText = objSubFolder.Name & " (" & intFolderCount & ")"

310:
                    objFolderNode = objPstTreeNode.Nodes.Add(strFolderName, strItemText, strImageKey)
320:
                    objFolderNode.Checked = lblAccountsList.Checked

330:
                    If objSubFolder.GetDirectories.Count > 0 Then
340:
                        ScanFolders(objFolderNode, objSubFolder)
350:
                    End If

360:
                End If

370:
                ReleaseCOM(objNodes, True)
380:
                objNodes = Nothing
390:
            Next
400:
            objPstTreeNode.ExpandAll()
410:
        End If

420:
        objPstTreeNode = Nothing
430:
        Dim intNode As Integer = 0
440:
        For Each objPstTreeNode In tvAccounts.Nodes
450:
            intNode = intNode + 1
460:
        Next

470:
        ' Counts root nodes only, not subfolders.
        lblAccountsList.Text = "MSG Folders (" & tvAccounts.Nodes.Count & ")"
480:
        Exit Sub
L0:
490:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.LoadPST")
    End Sub

    ''' <summary>
    ''' Recursive, depth first: each call adds one node per subfolder, keyed by its full path, and
    ''' descends only where that subfolder has children, so the recursion depth equals the directory
    ''' depth. An error such as a refused GetDirectories is handled in the call that raised it, so
    ''' the remaining siblings at that level are skipped while the caller's loop goes on.
    ''' </summary>
    Private Sub ScanFolders(ByRef objFolderNode As TreeNode, oufFolder As System.IO.DirectoryInfo)
        ' Error handling
10:
        On Error GoTo L0

20:
        Dim strImageKey As String = ""

30:

40:
        Dim objSubFolderNode As TreeNode
        Dim intFolderCount As Integer = 0
50:
        Dim intSubFolderCount As Integer = 0
60:
        Dim strSubFoldername As String = ""
70:
        Dim objNodes As Object = Nothing

80:
        For Each objSubFolder As System.IO.DirectoryInfo In oufFolder.GetDirectories

90:
            intFolderCount = GetFilesCount(objSubFolder.FullName)

150:
            strSubFoldername = objSubFolder.Name & " (" & intFolderCount & ")"

170:
            strImageKey = "folder"

180:
            objSubFolderNode = objFolderNode.Nodes.Add(objSubFolder.FullName, strSubFoldername, strImageKey)

200:
            objSubFolderNode.Checked = lblAccountsList.Checked

210:
            If objSubFolder.GetDirectories.Count > 0 Then
220:
                ScanFolders(objSubFolderNode, objSubFolder)
230:
            End If

240:
            objNodes = Nothing

250:
        Next

260:
        Exit Sub

L0:
270:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.ScanFolders")
    End Sub

    ''' <summary>
    ''' Returns Nothing on cancel or error. Multiselect is not set here, so it keeps whatever value
    ''' OFD last had; OpenFileFromDiskSingle sets it to False.
    ''' </summary>
    Public Function OpenFileFromDisk(strFilter As String) As String()
        ' Error handling
10:
        On Error GoTo L0

20:
        Dim objListFilenames() As String = Nothing

30:
        ' Starts in the last used folder only if that folder still exists.
        If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) = True Then
40:
            OFD.InitialDirectory = objUISettings.strPSTFolder
50:
        End If

60:
        OFD.Filter = strFilter
70:
        ' Clears the previous choice so it is not pre-filled in the dialog.
        OFD.FileName = ""

80:
        If OFD.ShowDialog = DialogResult.OK Then
90:
            objListFilenames = OFD.FileNames
100:
            Dim strFirstFileName As String = ""
110:
            If objListFilenames.Count > 0 Then
120:
                strFirstFileName = objListFilenames(0)
130:
                ' Only the first selected file sets the remembered folder, which is then saved at
                ' once.
                If My.Computer.FileSystem.FileExists(strFirstFileName) = True Then
140:
                    objUISettings.strPSTFolder = fncGetFolderPath(strFirstFileName)
150:
                    objUISettings.SaveUICommon()
160:
                End If

170:
            End If

180:
        End If
190:
        Return objListFilenames

L0:
210:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.OpenFileFromDisk")
    End Function


    ''' <summary>
    ''' Pushes the check-all state to every root and, through checkNodes, to all of their
    ''' descendants, which overwrites any individual choices.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles lblAccountsList.CheckedChanged
        ' Error handling
10:
        On Error GoTo L0

20:
        Dim objPstNode As TreeNode
        For Each objPstNode In tvAccounts.Nodes
30:
            objPstNode.Checked = lblAccountsList.Checked
            checkNodes(objPstNode)
40:
        Next
50:
        Exit Sub
L0:
60:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.lblFoldersList_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Recursive: sets every descendant of objParentNode to the check-all state, one level per
    ''' call.
    ''' </summary>
    Private Sub checkNodes(objParentNode As TreeNode)
        ' Error handling
10:
        On Error GoTo L0

20:
        Dim objChildNode As TreeNode
        For Each objChildNode In objParentNode.Nodes
30:
            objChildNode.Checked = lblAccountsList.Checked
            checkNodes(objChildNode)
40:
        Next
50:
        Exit Sub
L0:
60:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.checkNodes")
    End Sub

    ''' <summary>
    ''' Resets blnLoaded first and sets it again only after the checkbox is restored, so that
    ''' restore does not rebuild the tree.
    ''' </summary>
    Private Sub frmBatchConvert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:
        On Error GoTo L0
        blnLoaded = False

20:
        tvAccounts.ImageList = il16

30:
        Dim strEdition As String = ""
40:
        If blnRegistered = True Then
50:
            strEdition = "REGISTERED EDITION"
60:
        Else
70:
            strEdition = "TRIAL EDITION"
80:
        End If

90:
        Dim strLicense As String = ""
100:
        If blnEval = True And blnRegistered = False Then
110:
            strLicense = strEdition & " (" & intRemainingdays & " days remaining)"
120:
        Else
130:
            strLicense = strEdition
140:
        End If
        lblAccountsList.Text = "MSG Folders (" & tvAccounts.Nodes.Count & ")"
160:
        Me.Text = "PeldeNor MSG to PST Converter - Simple Mode (" & fncAppVersion() & ") " & strEdition & " " & GetBitness()

        ' The saved value comes from CInt of a Boolean, so True is stored as -1 and False as 0;
        ' CBool turns any nonzero value back into True.
        chkIncludeSubFolders.Checked = CBool(objUISettings.intIncludeSubfolders)
        blnLoaded = True
170:
        Exit Sub
L0:
180:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.frmBatchConvert_Load")
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub

    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        LicenseInformation()
    End Sub

    ''' <summary>
    ''' Shows the license dialog modally, then rereads the global settings so blnRegistered reflects
    ''' any change made in it before the title is rebuilt.
    ''' </summary>
    Public Sub LicenseInformation()

        ' Error handling
10:
        On Error GoTo L0
20:
        Dim frmLicense As fLicense
        frmLicense = New fLicense
30:
        frmLicense.ShowDialog()
40:
        ' From here to the end of the routine, errors are skipped rather than sent to L0, so
        ' closing an already closed dialog or a failing ReadSettings does not reach the handler.
        On Error Resume Next
50:
        frmLicense.Close()
60:
        frmLicense = Nothing
70:
        Err.Clear()

80:
        Dim strEdition As String = ""
90:
        objGlobalSettings.ReadSettings()
100:
        If blnRegistered = True Then
110:
            strEdition = "REGISTERED EDITION"
120:
        Else
130:
            strEdition = "TRIAL EDITION"
140:
        End If
150:
        Me.Text = "PeldeNor MSG to PST Converter (" & fncAppVersion() & ") " & strEdition
160:
        Exit Sub
L0:
170:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.LicenseInformation")
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        ' Error handling
10:
        On Error GoTo L0

20:
        Dim frmEventAbout As New frmAbout
30:
        frmEventAbout.ShowDialog()
40:
        frmEventAbout = Nothing

50:
        Exit Sub
L0:
60:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.AboutToolStripMenuItem_Click")
    End Sub

    Private Sub cmdStartBatchConversionToPdf_Click(sender As Object, e As EventArgs) Handles cmdStartBatchConversionToPdf.Click
        ShowPopUpMenuButton(cmsRoot, cmdStartBatchConversionToPdf)
    End Sub

    ''' <summary>
    ''' Same flow as OpenFileFromDisk, but for a single file. On cancel it returns an empty string,
    ''' and on error it returns Nothing; VB compares Nothing equal to "", so callers treat both like
    ''' a cancel.
    ''' </summary>
    Public Function OpenFileFromDiskSingle(strFilter As String) As String
        ' Error handling
10:
        On Error GoTo L0
20:
        Dim strReturnFileName As String = ""
30:
        If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) = True Then
40:
            OFD.InitialDirectory = objUISettings.strPSTFolder
50:
        End If
        OFD.Multiselect = False
60:
        OFD.Filter = strFilter
70:
        OFD.FileName = ""
80:
        If OFD.ShowDialog = DialogResult.OK Then
90:
            strReturnFileName = OFD.FileName

130:
            If My.Computer.FileSystem.FileExists(strReturnFileName) = True Then
140:
                objUISettings.strPSTFolder = fncGetFolderPath(strReturnFileName)
150:
                objUISettings.SaveUICommon()
160:
            End If

180:
        End If

190:
        Return strReturnFileName
L0:
210:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.OpenFileFromDiskSingle")
    End Function

    ''' <summary>
    ''' Shows a save dialog and returns the chosen path, or an empty string on cancel. Error 5
    ''' raised after the dialog is confirmed, while storing the folder or reading FileName, reopens
    ''' the dialog with a message. With intCount at 0, 1 and 2 the dialog reopens, so the fourth
    ''' such error ends at L1 with a critical message and an empty result.
    ''' </summary>
    Public Function SaveFileToDisk(strFilter As String, Optional filename As String = "") As String
        ' Error handling
10:
        On Error GoTo L9
20:
        Dim strSelectedFileName = ""
30:
        Dim intCount As Integer = 0
        Do
40:
            If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) = True Then
50:
                SaveFileDialog1.InitialDirectory = objUISettings.EmailDestinationFolder
60:
            End If
70:
            SaveFileDialog1.Filter = strFilter
80:
            SaveFileDialog1.FileName = filename
90:
            ' From here on, errors do not jump straight to L9; Err.Number is tested after the
            ' dialog instead.
            On Error Resume Next
100:
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
110:
                ' The destination folder is stored and saved before the name is read, so a later
                ' error still leaves the new folder remembered.
                objUISettings.EmailDestinationFolder = fncGetFolderPath(SaveFileDialog1.FileName)
120:
                objUISettings.SaveUICommon()
130:
                On Error Resume Next
140:
                strSelectedFileName = SaveFileDialog1.FileName
150:
                If Err.Number = 5 Then
                    If intCount <= 2 Then
160:
                        Err.Clear()
170:
                        intCount = intCount + 1
180:
                        MsgBox(filename & vbCrLf & vbCrLf & "Path is too long. Try with a shorter name.", MsgBoxStyle.Exclamation)

190:
                    Else
                        GoTo L1
                    End If
                Else
                    ' Any error other than 5 goes from L4 to the global handler; with no error,
                    ' control falls through L5 and L6 to return the name.
                    GoTo L4
                End If
            Else
                ' A cancelled dialog skips straight to L6 and returns the still empty name.
                GoTo L6
            End If
        Loop
200:
        GoTo L3

L1:
210:
        MsgBox("Cannot Output because of the following error:" & vbCrLf & Err.Description, MsgBoxStyle.Critical)
220:
        Err.Clear()
230:
        Exit Function
240:
L3:

250:
        GoTo L5
L4:
260:
        If Not Err.Number = 0 Then GoTo L9
270:
L5:

280:
L6:
290:
        Err.Clear()
300:
        Return strSelectedFileName
310:
        Exit Function
L9:
320:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.SaveFileToDisk")
    End Function

    ''' <summary>
    ''' Sets blnCancel before Close so FormClosing skips subEnd. This routine keeps running after
    ''' Close: it builds fMain, copies the current tree into it, and blocks on ShowDialog until
    ''' fMain closes.
    ''' </summary>
    Private Sub cmdAdvancedMode_Click(sender As Object, e As EventArgs) Handles cmdAdvancedMode.Click
        ' Error handling
10:
        On Error GoTo L0
20:
        blnCancel = True
30:
        Me.DialogResult = DialogResult.Cancel
40:
        Me.Hide()
50:
        Me.Close()

60:
        frmMain = New fMain
70:
        frmMain.CopyAccountsFromSimpleMode(tvAccounts)

80:
        frmMain.ShowDialog()
90:
        Exit Sub
L0:
100:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdAdvancedMode_Click")
    End Sub

    ''' <summary>
    ''' Replaces this tree with a copy of the advanced form's tree. The start button stays disabled
    ''' if the source tree is empty.
    ''' </summary>
    Public Sub CopyAccountsFromAdvancedMode(tvAccountsAdvanced As TreeView)
        ' Error handling
10:
        On Error GoTo L0

20:
        Me.tvAccounts.Nodes.Clear()
30:
        Me.tvAccounts.ImageList = il16
40:
        Me.cmdStartBatchConversionToPdf.Enabled = False
50:
        If Not tvAccountsAdvanced.Nodes.Count = 0 Then
60:
            CopyTreeNodes(tvAccountsAdvanced, tvAccounts)
70:
            Me.lblAccountsList.Text = "MSG Folders (" & tvAccountsAdvanced.Nodes.Count & ")"
80:
            Me.cmdStartBatchConversionToPdf.Enabled = True
90:
            tvAccounts.ExpandAll()
140:
        End If
150:
        Exit Sub
L0:
160:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.CopyAccountsFromAdvancedMode")
    End Sub

    ''' <summary>
    ''' Saves the subfolder option as -1 or 0 on every close, including the switch to advanced mode.
    ''' </summary>
    Private Sub frmBatchConvert_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Error handling
10:
        On Error GoTo L0

20:
        objUISettings.intIncludeSubfolders = CInt(chkIncludeSubFolders.Checked)
30:
        objUISettings.SaveUICommon()

40:
        If blnCancel = False Then
50:
            subEnd()
60:
        End If
70:
        Exit Sub
L0:
80:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.frmBatchConvert_FormClosing")
    End Sub

    ''' <summary>
    ''' Walks Parent links up to the top-level node; a top-level node is returned unchanged.
    ''' </summary>
    Private Function FindRootNode(objNode As TreeNode) As TreeNode
        ' Error handling
10:
        On Error GoTo L0
20:
        While objNode.Parent IsNot Nothing
30:
            objNode = objNode.Parent
40:
        End While
50:
        Return objNode
L0:
70:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.FindRootNode")
    End Function

    ''' <summary>
    ''' Root nodes keep their own icon when selected, and only subfolder nodes switch to the
    ''' open-folder image.
    ''' </summary>
    Private Sub tvAccounts_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterSelect
        If e.Node.Parent Is Nothing Then
            e.Node.SelectedImageKey = e.Node.ImageKey
        Else
            e.Node.SelectedImageKey = "folder-open"
        End If
    End Sub

    ''' <summary>
    ''' Selecting any node removes the whole root tree it belongs to, because the node is first
    ''' replaced by its top-level ancestor.
    ''' </summary>
    Private Sub cmdRemoveFolder_Click(sender As Object, e As EventArgs) Handles cmdRemoveFolder.Click
        ' Error handling
10:
        On Error GoTo L0
20:
        Dim objSelectedNode As TreeNode = Nothing
30:
        objSelectedNode = Me.tvAccounts.SelectedNode
40:
        If Not objSelectedNode Is Nothing Then
50:
            If Not objSelectedNode.Parent Is Nothing Then
60:
                objSelectedNode = FindRootNode(objSelectedNode)
70:
            End If
80:
            objSelectedNode.Remove()
90:
            Me.lblAccountsList.Text = "MSG Folders (" & tvAccounts.Nodes.Count & ")"
100:
        End If
110:
        If Me.tvAccounts.Nodes.Count = 0 Then
120:
            Me.cmdRemoveFolder.Enabled = False
130:
        End If
140:
        objSelectedNode = Nothing
150:
        Exit Sub
L0:
160:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdRemoveFolder_Click")
    End Sub

    ''' <summary>
    ''' True starts a conversion into a new PST chosen with a save dialog.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        subSaveMsgFoldersToPst(True)
    End Sub

    ''' <summary>
    ''' False starts a conversion into an existing PST chosen with an open dialog.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        subSaveMsgFoldersToPst(False)
    End Sub

    ''' <summary>
    ''' Stops at once when IsValidCall returns False. The shared collections and output values are
    ''' cleared before anything else, so nothing from a previous run reaches the progress form.
    ''' </summary>
    Private Sub subSaveMsgFoldersToPst(blnNewPst As Boolean)
        ' Error handling
10:
        On Error GoTo L0

20:
        If Not IsValidCall() Then
            Exit Sub
        End If

30:
        Dim blnCreation As Boolean = False

40:
        colFolders.Clear()
50:
        colPSTs.Clear()

60:
        OutputPstFile = ""
70:
        RdoFolderPath = ""

80:
        If Not tvAccounts.Nodes.Count = 0 Then

90:
            Dim strPstFile As String = ""
100:
            If blnNewPst = False Then
110:
                strPstFile = OpenFileFromDiskSingle("PST File (*.pst)|*.pst")
120:
            Else

130:
                Dim strFileNameRef = ""
140:
                ' A default file name is offered only when exactly one root exists, taken from
                ' that root's key, which is its full path.
                If tvAccounts.Nodes.Count = 1 Then
150:
                    strFileNameRef = GetFolderNameFromPath(tvAccounts.Nodes(0).Name)
160:
                End If

170:
                strPstFile = SaveFileToDisk("PST File (*.pst)|*.pst", strFileNameRef)
180:
            End If

190:
            ' An empty path means the dialog was cancelled or failed, so nothing further happens.
            If Not strPstFile = "" Then
200:
                blnCreation = True
210:
                If Not blnNewPst Then
220:
                    ' frmPST receives the chosen PST path, and only an OK result copies its
                    ' RdoFolderPath into the shared value.
                    Dim frmRedemption As New frmPST
230:
                    frmRedemption.PstFile = strPstFile
240:
                    If frmRedemption.ShowDialog = DialogResult.OK Then
250:
                        RdoFolderPath = frmRedemption.RdoFolderPath
260:
                        If Not RdoFolderPath = "" Then
270:
                            blnCreation = True
280:
                        End If

290:
                    End If
300:
                Else
310:
                    ' A new PST sets OutputPstFile, and an existing one sets RdoFolderPath
                    ' instead, so at most one of the two is non-empty.
                    OutputPstFile = strPstFile
320:
                End If

330:
                If blnCreation = True Then
340:
                    WorkMode = eBatchMode.eBatchRootMsgFolderToPst

350:
                    Dim strFolderPath As String = ""
360:
                    ' colPSTs gets every root path, but colFolders gets a root only when it is
                    ' checked; Dictionary.Add raises an error on a repeated key, which sends it to
                    ' the handler.
                    For Each objPstNode As TreeNode In tvAccounts.Nodes
370:
                        strFolderPath = objPstNode.Name
380:
                        If objPstNode.Checked = True Then
390:
                            colFolders.Add(strFolderPath, strFolderPath)
400:
                        End If
410:
                        colPSTs.Add(strFolderPath, strFolderPath)
420:
                        If objPstNode.Nodes.Count > 0 Then
430:
                            ' Descendants are collected regardless of whether their root is
                            ' checked.
                            ScanPSTNodes(objPstNode, colFolders)
440:
                        End If
450:
                    Next

460:
                    ' With nothing checked, the run stops here, before the progress form opens,
                    ' and the shared WorkMode keeps the value just set.
                    If colFolders.Count = 0 Then
470:
                        MsgBox("You have not checked any MSG folders", MsgBoxStyle.Information, "MSG to PST Converter")
480:
                        Exit Sub
                    End If

500:
                    frmOutlookAlert = New fProgress
510:
                    frmOutlookAlert.ShowDialog(Me)
520:
                End If
530:
            End If
540:
        End If
550:
        Exit Sub
L0:
560:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.subSaveMsgFoldersToPst")
    End Sub

    ''' <summary>
    ''' Depth first: adds each checked descendant's path once, skipping keys already present. It
    ''' still descends below unchecked nodes, so a checked folder under an unchecked parent is
    ''' included.
    ''' </summary>
    Private Sub ScanPSTNodes(objCurrentNode As TreeNode, ByRef colFolders As Dictionary(Of String, String))
        ' Error handling
10:
        On Error GoTo L0

20:
        Dim strKey As String = ""

30:
        For Each objChildNode As TreeNode In objCurrentNode.Nodes
40:
            If objChildNode.Checked = True Then
50:
                strKey = objChildNode.Name
60:
                If Not colFolders.ContainsKey(strKey) Then
70:
                    colFolders.Add(strKey, strKey)
80:
                End If
90:
            End If

100:
            If objChildNode.Nodes.Count > 0 Then
110:
                ScanPSTNodes(objChildNode, colFolders)
120:
            End If

130:
        Next

140:
        Exit Sub
L0:
150:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.ScanPSTNodes")
    End Sub

    ''' <summary>
    ''' Ignored during Load. After that, each change stores the option and rebuilds every root with
    ''' the new depth.
    ''' </summary>
    Private Sub chkIncludeSubFolders_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncludeSubFolders.CheckedChanged
        ' Error handling
10:
        On Error GoTo L0

        If Not blnLoaded = True Then Exit Sub

20:
        objUISettings.intIncludeSubfolders = CInt(chkIncludeSubFolders.Checked)
30:
        ResetTreeViewNodes()
40:
        Exit Sub
L0:
50:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.chkIncludeSubFolders_CheckedChanged")
    End Sub


    ''' <summary>
    ''' Saves the root paths into colPSTs, clears the tree, and reloads each root through
    ''' LoadFoldersToTreeView with the current subfolder option. The check states then revert to the
    ''' check-all box, and colPSTs keeps the root list until the next conversion clears it.
    ''' </summary>
    Private Sub ResetTreeViewNodes()
        ' Error handling
10:
        On Error GoTo L0
        colPSTs.Clear()
20:
        If Not tvAccounts.Nodes.Count = 0 Then
30:
            Dim objParentNode As TreeNode
            For Each objParentNode In tvAccounts.Nodes
40:
                colPSTs.Add(objParentNode.Name, objParentNode.Name)
50:
            Next
60:
            ' Clearing must happen after the keys are saved, since the node names are the only
            ' record of which roots were loaded.
            tvAccounts.Nodes.Clear()

70:
            For Each varAccount As String In colPSTs.Keys
80:
                LoadFoldersToTreeView(varAccount)
90:
            Next

100:
        End If
110:
        Exit Sub
L0:
120:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.ResetTreeViewNodes")
    End Sub

End Class
