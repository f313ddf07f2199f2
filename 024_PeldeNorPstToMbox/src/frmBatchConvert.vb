Partial Public Class frmBatchConvert

    ''' <summary>
    ''' True only while switching to advanced mode; read by FormClosing.
    ''' </summary>
    Dim blnCancel As Boolean = False

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        mFunctions.ShowPopUpMenuButton(cmsHelp, cmdHelp)
    End Sub
    ''' <summary>
    ''' Opens one or more PST files; paths that no longer exist are skipped. Close, Save and
    ''' expanding the tree are enabled only when at least one session is loaded.
    ''' </summary>
    Private Sub cmdAddAccounts_Click(sender As Object, e As EventArgs) Handles cmdOpenPst.Click

10:     On Error GoTo L0

20:     Dim strPSTFiles() As String = Nothing
30:     Dim strPSTFile As String = ""

40:     strPSTFiles = OpenFileFromDisk("PST File (*.pst)|*.pst")

50:     If Not strPSTFiles Is Nothing Then
60:         If strPSTFiles.Count = 0 Then Exit Sub

70:         For Each strPSTFile In strPSTFiles
80:             If My.Computer.FileSystem.FileExists(strPSTFile) Then
90:                 LoadPST(strPSTFile)
110:            End If
120:        Next

130:    End If

140:    If objRdoSessionCollection.Count > 0 Then
100:        cmdClosePst.Enabled = True
150:        tvAccounts.ExpandAll()
160:        cmdStartBatchConversionToPdf.Enabled = True
170:    End If

180:    Exit Sub

L0:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdOpen_Click")
    End Sub
    ''' <summary>
    ''' Returns Nothing when the dialog is cancelled. The folder of the first chosen file becomes
    ''' the next starting directory.
    ''' </summary>
    Public Function OpenFileFromDisk(strFilter As String) As String()

10:     On Error GoTo L0

20:     Dim objFilesList() As String = Nothing

30:     If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
40:         OpenFileDialog1.InitialDirectory = objUISettings.strPSTFolder
50:     End If

60:     OpenFileDialog1.Filter = strFilter
70:     OpenFileDialog1.FileName = ""

80:     If OpenFileDialog1.ShowDialog() = DialogResult.OK Then

90:         objFilesList = OpenFileDialog1.FileNames

100:        Dim strFileLocation As String = ""

110:        If objFilesList.Count > 0 Then
120:            strFileLocation = objFilesList(0)

130:            If My.Computer.FileSystem.FileExists(strFileLocation) Then
140:                objUISettings.strPSTFolder = fncGetFolderPath(strFileLocation)
150:                objUISettings.SaveUICommon()
160:            End If
170:        End If
180:    End If

190:    Return objFilesList

L0:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.OpenFileFromDisk")
    End Function
    ''' <summary>
    ''' Sessions are keyed by the full PST path, so a file already open is skipped. The session is
    ''' added to the collection before the tree is built. Root node key is the path and its Tag is
    ''' the file name only. Folder Tags hold five pipe-terminated fields: PST path, name, folder
    ''' path, store ID and entry ID.
    ''' </summary>
    Private Sub LoadPST(strPSTFilePath As String)

10:     On Error GoTo L0

20:     If objRdoSessionCollection.Contains(strPSTFilePath) Then
            ' Same path already open: its session and tree stay as they are.
            Exit Sub
        End If

30:     objRdoSession = Nothing
40:     If Not My.Computer.FileSystem.FileExists(strPSTFilePath) Then Exit Sub


50:     Dim objOutlookStore As Object = Nothing
        Dim objPstRoot As Object = Nothing

60:     StartRdoSession()

70:     On Error Resume Next
80:     objOutlookStore = objRdoSession.LogonPstStore(strPSTFilePath)

90:     If objOutlookStore Is Nothing Then Exit Sub

100:    Err.Clear()
110:    On Error GoTo L0
120:    objRdoSessionCollection.Add(objRdoSession, strPSTFilePath)
130:    objPstRoot = Nothing
140:    objPstRoot = objOutlookStore.IPMRootFolder


150:    Dim objRootNode As TreeNode = Nothing
160:    Dim objFolderNode As TreeNode = Nothing
170:    Dim intTotalItems As Integer = 0
180:    Dim strChildFolderName As String = ""
190:    Dim intChildItems As Integer = 0
200:    Dim objChildItems As Object = Nothing
        Dim strFolderPath As String = ""
        Dim strDefaultFolderIcon = ""

210:    objRootNode = tvAccounts.Nodes.Add(strPSTFilePath, fncGetFileName(strPSTFilePath) & " (" & fncGetFolderPath(strPSTFilePath) & ")", "pst")

220:    objRootNode.Tag = fncGetFileName(strPSTFilePath)
230:    objRootNode.Checked = lblAccountsList.Checked
240:    strFolderPath = ""

250:    strDefaultFolderIcon = ""
260:    Dim i As Integer = 0, intRoot As Integer = 0
280:    intRoot = objPstRoot.Folders.Count

330:    For Each objOufFolder In objPstRoot.Folders

340:        i = i + 1

360:        strDefaultFolderIcon = getIconForMapiItemType(objOufFolder.DefaultItemType)

370:        strFolderPath = ""
380:        On Error Resume Next
390:        strFolderPath = objOufFolder.FolderPath
400:        If Err.Number <> 0 Then
410:            Err.Clear()
420:            On Error Resume Next
430:            strFolderPath = objOufFolder.FolderPath
440:            If Err.Number <> 0 Then
450:                Err.Clear()
460:                On Error Resume Next
470:                strFolderPath = objOufFolder.FolderPath
480:                Err.Clear()
490:            End If
500:        End If
510:        On Error GoTo L0

520:        If strFolderPath <> "" Then
530:            intTotalItems = objOufFolder.Items.Count


540:            If Sql <> "" Then
550:                objChildItems = objOufFolder.Items.Restrict(Sql)
560:                intChildItems = objChildItems.Count
570:                strChildFolderName = objOufFolder.Name & " (" & intChildItems & "/" & intTotalItems & ")"
580:            Else
590:                strChildFolderName = objOufFolder.Name & " (" & intTotalItems & ")"
600:            End If

610:            objFolderNode = objRootNode.Nodes.Add(objOufFolder.EntryID, strChildFolderName, strDefaultFolderIcon)
620:            objFolderNode.Tag = strPSTFilePath & "|" & objOufFolder.Name & "|" & strFolderPath & "|" & objOufFolder.StoreID & "|" & objOufFolder.EntryID & "|"

630:            objFolderNode.Checked = lblAccountsList.Checked

640:            If objOufFolder.Folders.Count > 0 Then
650:                ScanFolders(objFolderNode, objOufFolder, strPSTFilePath)
660:            End If
670:        End If
            ReleaseCOM(objChildItems, True)
680:        objChildItems = Nothing
690:    Next

730:    objRootNode.ExpandAll()

740:    objRootNode = Nothing


750:    Dim Index As Integer = 0

760:    For Each objRootNode In tvAccounts.Nodes
770:        Index = Index + 1
780:    Next


790:    lblAccountsList.Text = "PST Files (" & Index & ")"


800:    Exit Sub

L0:
810:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.LoadPST")
    End Sub
    ''' <summary>
    ''' Walks every subfolder depth first, with the same Tag layout and count text as LoadPST. Each
    ''' node's checked state follows the Check All box, not its parent. Folders are added without
    ''' the FolderPath retry used at the top level.
    ''' </summary>
    Private Sub ScanFolders(ByRef objFolderNode As TreeNode, oufFolder As Object, strPSTFilePath As String)

10:     On Error GoTo L0

20:     Dim strFolderPath As String = ""
        Dim strFolderDisplayName As String = ""

        Dim subFolderNode As TreeNode

40:     Dim intTotalItems As Integer = 0
50:     Dim intChildItems As Integer = 0
60:     Dim strChildFolderName As String = ""
70:     Dim objChildItems As Object = Nothing
        Dim strDefaultFolderIcon As String = ""

80:     For Each objOufSubFolder In oufFolder.Folders

90:         intTotalItems = objOufSubFolder.Items.Count

100:        If Sql <> "" Then
110:            objChildItems = objOufSubFolder.Items.Restrict(Sql)
120:            intChildItems = objChildItems.Count
130:            strChildFolderName = objOufSubFolder.Name & " (" & intChildItems & "/" & intTotalItems & ")"
140:        Else
150:            strChildFolderName = objOufSubFolder.Name & " (" & intTotalItems & ")"
160:        End If

170:        strDefaultFolderIcon = getIconForMapiItemType(objOufSubFolder.DefaultItemType)

180:        subFolderNode = objFolderNode.Nodes.Add(objOufSubFolder.EntryID, strChildFolderName, strDefaultFolderIcon)

190:        subFolderNode.Tag = strPSTFilePath & "|" & objOufSubFolder.Name & "|" & objOufSubFolder.FolderPath & "|" & objOufSubFolder.StoreID & "|" & objOufSubFolder.EntryID & "|"

200:        subFolderNode.Checked = lblAccountsList.Checked

210:        If objOufSubFolder.Folders.Count > 0 Then
220:            ScanFolders(subFolderNode, objOufSubFolder, strPSTFilePath)
230:        End If

240:        objChildItems = Nothing
250:    Next

260:    Exit Sub

L0:
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.ScanFolders")
    End Sub

    ''' <summary>
    ''' Maps a folder's DefaultItemType to an il16 image key. Type 0 and any unknown value both use
    ''' "folder", so every key returned must exist in il16.
    ''' </summary>
    Private Function getIconForMapiItemType(intType As Integer) As String

10:     On Error GoTo L0

20:     Dim strFileType As String = ""

30:     Select Case intType

            Case 0
40:             strFileType = "folder"
50:         Case 1
60:             strFileType = "appointment"
70:         Case 2
80:             strFileType = "contact"
90:         Case 3
100:            strFileType = "task"
110:        Case 4
120:            strFileType = "journal"
130:        Case Else
140:            strFileType = "folder"

150:    End Select

160:    Return strFileType

L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.getIconForMapiItemType")
    End Function

    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click

        On Error GoTo L0

190:    Dim frmMainSettings As New fSettings

200:    frmMainSettings.ShowDialog()

        frmMainSettings = Nothing

240:    Exit Sub

L0:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdSettings_Click")
    End Sub

    ''' <summary>
    ''' Setting Checked on a TreeView node does not check its children, so checkNodes pushes the
    ''' Check All state down through every level of each PST.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles lblAccountsList.CheckedChanged

10:     On Error GoTo L0

20:     For Each objRootNode As TreeNode In tvAccounts.Nodes
30:         objRootNode.Checked = lblAccountsList.Checked
            checkNodes(objRootNode)
40:     Next

50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.lblFoldersList_CheckedChanged")
    End Sub

    ''' <summary>
    ''' Every child takes the Check All box state, not the state of its parent.
    ''' </summary>
    Private Sub checkNodes(objParentNode As TreeNode)

10:     On Error GoTo L0

20:     For Each objChildNode As TreeNode In objParentNode.Nodes
30:         objChildNode.Checked = lblAccountsList.Checked
            checkNodes(objChildNode)
40:     Next

50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.checkNodes")
    End Sub

    ''' <summary>
    ''' Close PST stays disabled until a PST is loaded.
    ''' </summary>
    Private Sub frmBatchConvert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0

20:     tvAccounts.ImageList = il16
        cmdClosePst.Enabled = False

30:     Dim strEdition As String = ""

40:     If blnRegistered = True Then
50:         strEdition = "REGISTERED EDITION"
60:     Else
70:         strEdition = "TRIAL EDITION"
80:     End If

90:     Dim strEvalDays As String = ""

100:    If blnEval = True And blnRegistered = False Then
110:        strEvalDays = strEdition & " (" & intRemainingdays & " days remaining)"
120:    Else
130:        strEvalDays = strEdition
140:    End If

        ' Counts sessions already open when the form loads, not tree nodes.
        lblAccountsList.Text = "PST files (" & objRdoSessionCollection.Count & ")"

160:    Me.Text = "PeldeNor PST to MBOX Converter - Simple Mode" & " (" & fncAppVersion() & ") " & strEdition & " " & GetBitness()

170:    Exit Sub
L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.frmBatchConvert_Load")
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub

    Private Sub FAQsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FAQsToolStripMenuItem.Click
        KnowledgeBaseUrl()
    End Sub

    Private Sub CheckSupportValidityToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckSupportValidityToolStripMenuItem.Click
        subCheckSupportSubscription()
    End Sub

    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        LicenseInformation()
    End Sub

    ''' <summary>
    ''' Settings are read again after the license dialog so blnRegistered reflects any change made
    ''' there before the title is rebuilt. Errors while closing the dialog are ignored.
    ''' </summary>
    Public Sub LicenseInformation()
10:     On Error GoTo L0

20:     Dim frm As New fLicense
30:     frm.ShowDialog()

40:     On Error Resume Next
50:     frm.Close()
60:     frm = Nothing
70:     Err.Clear()

80:     Dim strEdition As String = ""

90:     objGlobalSettings.ReadSettings()

100:    If blnRegistered = True Then
110:        strEdition = "REGISTERED EDITION"
120:    Else
130:        strEdition = "TRIAL EDITION"
140:    End If

150:    Me.Text = "PeldeNor PST to MBOX Converter" & " (" & fncAppVersion() & ") " & strEdition

160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.LicenseInformation")
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
10:     On Error GoTo L0

20:     Dim frmMyAbout As New frmAbout

30:     frmMyAbout.ShowDialog()

40:     frmMyAbout = Nothing

50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.AboutToolStripMenuItem_Click")
    End Sub


    Private Sub cmdStartBatchConversionToPdf_Click(sender As Object, e As EventArgs) Handles cmdStartBatchConversionToPdf.Click
        subSavePstToMboxs()
    End Sub

    ''' <summary>
    ''' colPSTs and colFoldersCollection are rebuilt on every run. Only PSTs with at least one
    ''' checked folder go into colFoldersCollection; the root node's own checkbox is never read.
    ''' When nothing is checked the user is told and the progress dialog is not opened. The chosen
    ''' destination is saved for next time.
    ''' </summary>
    Private Sub subSavePstToMboxs()

10:     On Error GoTo L0

20:     If IsValidCall() = False Then Exit Sub

30:     Dim strPSTFilePath As String = ""

40:     colPSTs.Clear()

50:     If colFoldersCollection IsNot Nothing Then
60:         colFoldersCollection.Clear()
70:         colFoldersCollection = Nothing
80:     End If

90:     If tvAccounts.Nodes.Count > 0 Then

100:        If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then
110:            FBD.SelectedPath = objUISettings.FolderDestinationFolder
120:        End If

130:        FBD.ShowNewFolderButton = True
140:        FBD.Description = "Choose a destination folder from your disk where the MBOX files would be saved."

150:        If FBD.ShowDialog() = DialogResult.OK Then

160:            strPdfDestinationFolder = FBD.SelectedPath

170:            objUISettings.FolderDestinationFolder = FBD.SelectedPath
180:            objUISettings.SaveUICommon()

190:            WorkMode = eBatchMode.eBatchAccountToMbox
200:            Dim strPSTFilePathFromTag As String = ""

210:            Dim colFolders As Dictionary(Of String, String) = Nothing

220:            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))

                'Loop for each PST root node
230:            For Each objPstNode As TreeNode In tvAccounts.Nodes

240:                strPSTFilePathFromTag = objPstNode.Name
250:                colPSTs.Add(strPSTFilePathFromTag, objPstNode.Tag)

260:                If objPstNode.Nodes.Count > 0 Then
270:                    colFolders = New Dictionary(Of String, String)
280:                    ScanPSTNodes(objPstNode, colFolders)

290:                    If colFolders.Count > 0 Then
300:                        colFoldersCollection.Add(strPSTFilePathFromTag, colFolders)
310:                    End If
320:                End If
330:            Next

340:            If colFoldersCollection.Count = 0 Then
350:                MsgBox("You have not checked any folders in the PST stores", vbInformation, "PST to MBOX Converter")
360:                Exit Sub
370:            End If

380:            frmOutlookAlert = New fProgress
390:            frmOutlookAlert.SQL = Sql
400:            frmOutlookAlert.ShowDialog(Me)

410:        End If

420:    End If

850:    Exit Sub

L0:
860:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.subSavePstToPdfs")
    End Sub

    ''' <summary>
    ''' Collects every checked node at any depth, keyed by the folder path taken from its Tag; a
    ''' repeated path keeps the first Tag. Children of unchecked nodes are still visited, so a
    ''' checked subfolder is saved even when its parent is not.
    ''' </summary>
    Private Sub ScanPSTNodes(objCurrentNode As TreeNode, ByRef colFolders As Dictionary(Of String, String))

10:     On Error GoTo L0

20:     Dim strPSTFolderPath As String = ""

30:     For Each objChildNode As TreeNode In objCurrentNode.Nodes

40:         If objChildNode.Checked = True Then
50:             strPSTFolderPath = GetPstFolderPathFromTag(objChildNode.Tag)
60:             If Not colFolders.ContainsKey(strPSTFolderPath) Then colFolders.Add(strPSTFolderPath, objChildNode.Tag)
90:         End If

100:        If objChildNode.Nodes.Count > 0 Then
110:            ScanPSTNodes(objChildNode, colFolders)
120:        End If
130:    Next


140:    Exit Sub

L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.ScanPSTNodes")
    End Sub

    ''' <summary>
    ''' blnCancel is set before DialogResult because assigning DialogResult closes this modal form,
    ''' and FormClosing must already see the flag so it skips subEnd while switching to advanced
    ''' mode. ShowDialog on fMain then blocks here until the advanced window closes.
    ''' </summary>
    Private Sub cmdAdvancedMode_Click(sender As Object, e As EventArgs) Handles cmdAdvancedMode.Click
10:     On Error GoTo L0

20:     blnCancel = True
30:     Me.DialogResult = DialogResult.Cancel
40:     Me.Hide()

50:     frmMain = New fMain
60:     frmMain.CopyAccountsFromSimpleMode(tvAccounts)
70:     frmMain.ShowDialog()

80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdAdvancedMode_Click")
    End Sub

    ''' <summary>
    ''' The tree is cleared and Save disabled first, so they come back only when sessions exist. An
    ''' active filter is reapplied so counts and the filter icon match Sql.
    ''' </summary>
    Public Sub CopyAccountsFromAdvancedMode(tvAccountsAdvanced As TreeView)
10:     On Error GoTo L0

20:     tvAccounts.Nodes.Clear()
30:     tvAccounts.ImageList = il16
40:     cmdStartBatchConversionToPdf.Enabled = False

50:     If objRdoSessionCollection.Count > 0 Then
60:         CopyTreeNodes(tvAccountsAdvanced, tvAccounts)
70:         lblAccountsList.Text = "PST files (" & objRdoSessionCollection.Count & ")"
80:         cmdStartBatchConversionToPdf.Enabled = True
90:         tvAccounts.ExpandAll()

100:        If Sql <> "" Then
110:            cbFilterPst.Image = il16.Images("filter_applied")
120:            ApplyFilterToTreeView()
130:        End If


            cmdClosePst.Enabled = True
140:    End If

150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.CopyAccountsFromAdvancedMode")
    End Sub

    ''' <summary>
    ''' subEnd runs only on a real close, not when hiding this form to open advanced mode.
    ''' </summary>
    Private Sub frmBatchConvert_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
10:     On Error GoTo L0

20:     If blnCancel = False Then
30:         subEnd()
40:     End If

50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.frmBatchConvert_FormClosing")
    End Sub

    ''' <summary>
    ''' OK replaces the whole filter, rebuilds Sql and recounts the tree. Abort removes the filter;
    ''' any other result leaves everything as it was. Stored dates are loaded into the pickers only
    ''' when valid.
    ''' </summary>
    Private Sub cbFilterPst_Click(sender As Object, e As EventArgs) Handles cbFilterPst.Click

10:     On Error GoTo L0

20:     Dim frmNewFilter As New frmFilters
30:     Dim result As DialogResult


40:     frmNewFilter.setCaptions()

50:     With frmNewFilter
60:         .tbKeywords.Text = enFilterData.fKeyword
70:         .cmbIn.SelectedIndex = enFilterData.fIn
80:         .tbFrom.Text = enFilterData.fFrom
90:         .tbTo.Text = enFilterData.fTo
100:        .cmbTime.Text = enFilterData.fTime
110:        .cmbTimeValue.Text = enFilterData.fTimeValue

120:        If IsValidDate(enFilterData.dteStartDate) Then
130:            .dtStart.Value = fNZ(enFilterData.dteStartDate, VariantType.Date)
140:        End If

150:        If IsValidDate(enFilterData.dteEndDate) Then
160:            .dtEnd.Value = fNZ(enFilterData.dteEndDate, VariantType.Date)
170:        End If
180:    End With

190:    result = frmNewFilter.ShowDialog()

200:    If result = DialogResult.OK Then
210:        enFilterData = Nothing

220:        With frmNewFilter
230:            enFilterData.fKeyword = .tbKeywords.Text
240:            enFilterData.fIn = .cmbIn.SelectedIndex
250:            enFilterData.fFrom = .tbFrom.Text
260:            enFilterData.fTo = .tbTo.Text
270:            enFilterData.fTime = .cmbTime.Text
280:            enFilterData.fTimeValue = .cmbTimeValue.Text
290:            enFilterData.dteStartDate = .dtStart.Value
300:            enFilterData.dteEndDate = .dtEnd.Value
310:        End With

320:        Sql = GetSQL()
330:        cbFilterPst.Image = il16.Images("filter_applied")
            Me.lblWarning.Text = CONST_FILTER_APPLIED
350:        ApplyFilterToTreeView()
360:    ElseIf result = DialogResult.Abort Then
370:        RemoveFilter()
380:    End If

390:    frmNewFilter = Nothing

400:    Exit Sub

L0:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cbFilterPst_Click")
    End Sub
    ''' <summary>
    ''' Sql is cleared before the tree is refreshed so the counts go back to plain totals and the
    ''' background returns to white.
    ''' </summary>
    Private Sub RemoveFilter()

10:     On Error GoTo L0

20:     Sql = ""
30:     enFilterData = Nothing

50:     cbFilterPst.Image = il16.Images("filter")
60:     ApplyFilterToTreeView()
70:     Exit Sub

L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.cbRemoveFilter_Click")
    End Sub

    ''' <summary>
    ''' objRdoSession is switched to each PST's own session before its subtree is walked, because
    ''' ApplyFilterToTreeViewChild resolves folders through objRdoSession. Root node Name is the PST
    ''' path, which is also the collection key.
    ''' </summary>
    Private Sub ApplyFilterToTreeView()
10:     On Error GoTo L0

20:     Dim strRdoSessionPath As String = ""
30:     Dim intShownPstCount As Integer = 0

60:     If tvAccounts.Nodes.Count > 0 Then

70:         For Each objChildNode As TreeNode In tvAccounts.Nodes
80:             intShownPstCount = intShownPstCount + 1
100:            strRdoSessionPath = objChildNode.Name
110:            objRdoSession = objRdoSessionCollection(strRdoSessionPath)

120:            If objChildNode.Nodes.Count > 0 Then
130:                ApplyFilterToTreeViewChild(objChildNode)
140:            End If
150:        Next
160:    End If

200:    If Sql = "" Then
210:        tvAccounts.BackColor = Color.White
220:    Else
230:        tvAccounts.BackColor = Color.Honeydew
240:    End If

260:    Exit Sub

L0:
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.ApplyFilterToTreeView")
    End Sub

    ''' <summary>
    ''' Folders are found again by the path stored in the Tag, through the current objRdoSession. A
    ''' folder that cannot be found keeps its old text, and its children are still visited. With a
    ''' filter, text reads e.g. "Inbox (12/40)": 12 matching items out of 40.
    ''' </summary>
    Private Sub ApplyFilterToTreeViewChild(objNodeParent As TreeNode)
10:     On Error GoTo L0

20:     Dim strFolderPath As String = ""
30:     Dim objRdoFolder As Object = Nothing
40:     Dim objRdoItems As Object = Nothing
50:     Dim intTotalCount As Integer = 0
60:     Dim intChildItems As Integer = 0

70:     For Each objChildNode As TreeNode In objNodeParent.Nodes

80:         strFolderPath = GetPstFolderPathFromTag(objChildNode.Tag)
90:         objRdoFolder = objRdoSession.GetFolderFromPath(strFolderPath)

100:        If Not objRdoFolder Is Nothing Then
110:            intTotalCount = objRdoFolder.Items.Count
120:            If Sql <> "" Then
130:                objRdoItems = objRdoFolder.Items.Restrict(Sql)
140:                intChildItems = objRdoItems.Count

150:                objChildNode.Text = objRdoFolder.Name & " (" & intChildItems & "/" & intTotalCount & ")"
160:            Else
170:                objChildNode.Text = objRdoFolder.Name & " (" & intTotalCount & ")"
180:            End If
190:        End If

            objRdoFolder = Nothing

200:        If objChildNode.Nodes.Count > 0 Then
210:            ApplyFilterToTreeViewChild(objChildNode)
220:        End If

230:    Next

240:    objRdoFolder = Nothing

250:    Exit Sub

L0:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmShellOptions.ApplyFilterToTreeViewChild")
    End Sub

    Private Sub cbRemoveFilter_Click(sender As Object, e As EventArgs) Handles cbRemoveFilter.Click
        RemoveFilter()
    End Sub

    ''' <summary>
    ''' A selected child node gives the PST path from its Tag and is then replaced by its root, so
    ''' the whole PST is removed. With no selection nothing is closed. The session is dropped from
    ''' the collection by the same path key used in LoadPST.
    ''' </summary>
    Private Sub cmdClosePst_Click(sender As Object, e As EventArgs) Handles cmdClosePst.Click
10:     On Error GoTo L0

20:     Dim objRootPstNode As TreeNode = Nothing
30:     Dim strPSTFile As String = ""

40:     objRootPstNode = tvAccounts.SelectedNode

50:     If objRootPstNode IsNot Nothing Then

60:         If objRootPstNode.Parent IsNot Nothing Then
70:             strPSTFile = GetPstFilePathFromTag(objRootPstNode.Tag)
80:             objRootPstNode = FindRootNode(objRootPstNode)
90:         Else
100:            strPSTFile = objRootPstNode.Name
110:        End If

120:        If strPSTFile <> "" Then
130:            objRdoSession = objRdoSessionCollection(strPSTFile)
140:            objRdoSession = Nothing
150:            objRdoSessionCollection.Remove(strPSTFile)
160:        End If

170:        objRootPstNode.Remove()

180:        lblAccountsList.Text = "PST files (" & objRdoSessionCollection.Count & ")"
190:    End If

        If objRdoSessionCollection.Count = 0 Then
            ' Close stays disabled once no session is open.
            cmdClosePst.Enabled = False
        End If

200:    objRootPstNode = Nothing
210:    Exit Sub
L0:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdClosePst_Click")
    End Sub

    ''' <summary>
    ''' Returns the node itself when it has no parent.
    ''' </summary>
    Private Function FindRootNode(treeNode As TreeNode) As TreeNode
10:     On Error GoTo L0

        ' Traverse up the tree until reaching the root node (no parent)
20:     While treeNode.Parent IsNot Nothing
30:         treeNode = treeNode.Parent
40:     End While

50:     Return treeNode

L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.FindRootNode")
    End Function

    ''' <summary>
    ''' Keeps the node's own icon when selected instead of the tree's default selected image.
    ''' </summary>
    Private Sub tvAccounts_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterSelect
        e.Node.SelectedImageKey = e.Node.ImageKey
    End Sub
End Class
