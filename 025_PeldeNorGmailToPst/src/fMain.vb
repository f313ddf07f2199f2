''' <summary>
''' Advanced mode of the Gmail to PST Converter (Main opens it for the command line "Advanced"):
''' the accounts and their folders on the left, the e-mails of the folder clicked on the right in
''' pages of 100, with the filter, and the three exports that fProgress runs: the checked folders of
''' all accounts into new PST files, or the folder clicked last into a new PST or into a folder
''' of an existing one.
''' </summary>
Public Class fMain

    ''' <summary>
    ''' Set only when switching to Simple Mode, so FormClosing skips subEnd while frmBatchConvert
    ''' takes over.
    ''' </summary>
    Dim blnCancel As Boolean = False
    Private objListWorker As New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}

    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     Dim strMode As String = IIf(blnRegistered, LANG_REGISTERED_EDITION, LANG_FREE_EDITION)
30:     If blnEval And Not blnRegistered Then strMode = strMode & " (" & intRemainingdays & " days remaining)"
40:     Text = APP_TITLE & " - Advanced Mode (" & Application.ProductVersion & ") " & strMode
50:     lblWarning.Text = IIf(blnFilteredApplied, CONST_FILTER_APPLIED, CONST_NO_FILTER)
60:     If objUISettings IsNot Nothing Then
70:         chSubject.Width = objUISettings.Col_Subject : chFrom.Width = objUISettings.Col_From
80:         chTo.Width = objUISettings.Col_To : chReceived.Width = objUISettings.Col_Received : chSize.Width = objUISettings.Col_Size
90:     End If
100:    EnableNavigation()
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.fMain_Load")
    End Sub

    ''' <summary>Lists the folders of every open connector (after a switch from Simple Mode).</summary>
    Public Sub CopyAccountsFromSimpleMode()
10:     On Error GoTo L0
20:     tvAccounts.Nodes.Clear()
30:     For Each objConnector As cImapConnector In objImapConnectors.Values
40:         objConnector.ListImapFoldersToTreeview(tvAccounts)
50:     Next
60:     tvAccounts.ExpandAll()
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.CopyAccountsFromSimpleMode")
    End Sub

    Private Sub cmdAddAccount_Click(sender As Object, e As EventArgs) Handles cmdAddAccount.Click
10:     On Error GoTo L0
20:     Dim objLogin As New frmLogin
30:     If objLogin.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
40:     If objImapConnectors.ContainsKey(Trim(objLogin.tbUserName.Text)) Then
50:         MsgBox("Gmail Account for " & objLogin.tbUserName.Text & " is already configured and opened!")
60:         Exit Sub
70:     End If
80:     enImapLogin.UserName = Trim(objLogin.tbUserName.Text)
90:     enImapLogin.Password = objLogin.PasswordTextBox.Text
100:    enImapLogin.AuthenticationType = objLogin.cbTypes.SelectedIndex
110:    Dim objConnector As cImapConnector
115:    If enImapLogin.AuthenticationType = 0 Then objConnector = New cImapConnector(enImapLogin.UserName) Else objConnector = New cImapConnector(enImapLogin.UserName, enImapLogin.Password)
130:    If objConnector.Connected Then
140:        objImapConnectors(objConnector.UserName) = objConnector
150:        objConnector.ListImapFoldersToTreeview(tvAccounts)
160:        tvAccounts.ExpandAll()
170:    ElseIf strJustAddedImapAccount <> "" Then
180:        objGlobalSettings.Accounts.Remove(strJustAddedImapAccount)
190:        strJustAddedImapAccount = ""
200:        objGlobalSettings.SaveAccounts()
210:    End If
220:    Exit Sub
L0:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdAddAccount_Click")
    End Sub

    ''' <summary>The account node above a folder node (the node itself for an account).</summary>
    Private Function FindRootNode(objNode As TreeNode) As TreeNode
        Do While objNode IsNot Nothing AndAlso objNode.Parent IsNot Nothing
            objNode = objNode.Parent
        Loop
        Return objNode
    End Function

    ''' <summary>
    ''' A click on a folder lists its newest page of e-mails (only the filter's matches while a
    ''' filter is applied); the connector of its account becomes objSelectedImapConnector.
    ''' </summary>
    Private Sub tvAccounts_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvAccounts.NodeMouseClick
10:     On Error GoTo L0
20:     If e.Node.Parent Is Nothing Then Exit Sub
30:     Dim objRoot As TreeNode = FindRootNode(e.Node)
40:     If Not objImapConnectors.ContainsKey(objRoot.Name) Then Exit Sub
50:     objSelectedImapConnector = objImapConnectors(objRoot.Name)
60:     Cursor = Cursors.WaitCursor
70:     If blnFilteredApplied Then
80:         tbPages.Text = objSelectedImapConnector.SearchMessagesOfImapFolder(objListWorker, Nothing, e.Node.Name, lvEmails, tbPages, lblFound)
90:     Else
100:        tbPages.Text = objSelectedImapConnector.ListMessagesOfImapFolder(objListWorker, Nothing, e.Node.Name, lvEmails, tbPages, lblFound)
110:    End If
115:    ChosenFolderPath = e.Node.Name
120:    lblActiveFolder.Text = "Active Folder: " & objRoot.Name & "\" & e.Node.Name
130:    Cursor = Cursors.Default
140:    EnableNavigation()
150:    Exit Sub
L0:
160:    Cursor = Cursors.Default
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.tvAccounts_NodeMouseClick")
    End Sub

    Private Sub EnableNavigation()
        cbFirst.Enabled = intCurrentPage > 1
        cbPrevious.Enabled = intCurrentPage > 1
        cbNext.Enabled = intCurrentPage < intTotalPages
        cbLast.Enabled = intCurrentPage < intTotalPages
    End Sub

    ''' <summary>Shows page intPage (1 = newest) of the folder listed last.</summary>
    Private Sub ShowPage(intPage As Integer)
10:     On Error GoTo L0
20:     If objSelectedImapConnector Is Nothing Or intPage < 1 Or intPage > intTotalPages Then Exit Sub
30:     Cursor = Cursors.WaitCursor
40:     intCurrentPage = intPage
50:     If blnFilteredApplied Then
60:         tbPages.Text = objSelectedImapConnector.SearchMessagesOfImapFolderPage(objListWorker, Nothing, intPage, lvEmails)
70:     Else
80:         tbPages.Text = objSelectedImapConnector.ListMessagesOfImapFolderPage(objListWorker, Nothing, intPage, lvEmails)
90:     End If
100:    Cursor = Cursors.Default
110:    EnableNavigation()
120:    Exit Sub
L0:
130:    Cursor = Cursors.Default
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ShowPage")
    End Sub

    Private Sub cbFirst_Click(sender As Object, e As EventArgs) Handles cbFirst.Click
        ShowPage(1)
    End Sub

    Private Sub cbPrevious_Click(sender As Object, e As EventArgs) Handles cbPrevious.Click
        ShowPage(intCurrentPage - 1)
    End Sub

    Private Sub cbNext_Click(sender As Object, e As EventArgs) Handles cbNext.Click
        ShowPage(intCurrentPage + 1)
    End Sub

    Private Sub cbLast_Click(sender As Object, e As EventArgs) Handles cbLast.Click
        ShowPage(intTotalPages)
    End Sub

    ''' <summary>
    ''' The folder clicked last goes into a folder of an existing PST: the PST file is opened,
    ''' frmPST picks the folder (RdoFolderPath), and fProgress runs eBatchFolderToPst.
    ''' </summary>
    Private Sub cmdSaveEmails_Click(sender As Object, e As EventArgs) Handles cmdSaveEmails.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     If ChosenFolderPath = "" Or objSelectedImapConnector Is Nothing Then
40:         MsgBox("Please click the folder to save first.", vbInformation, TOOLBARNAME)
50:         Exit Sub
60:     End If
70:     Dim objOpen As New OpenFileDialog With {.Filter = EXPORT_WORD_PDF & "|*.pst", .Title = "Choose the PST file"}
80:     If objOpen.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
90:     Dim objFolder As New frmPST
100:    objFolder.PstFile = objOpen.FileName
110:    If objFolder.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
120:    RdoFolderPath = objFolder.RdoFolderPath
130:    If RdoFolderPath = "" Then Exit Sub
140:    OutputPstFile = objOpen.FileName
150:    blnCreateNewPstFile = False
160:    RunExport(eBatchMode.eBatchFolderToPst)
170:    Exit Sub
L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveEmails_Click")
    End Sub

    ''' <summary>
    ''' The folder clicked last goes into a new PST file the user names (eBatchFolderToPst with
    ''' blnCreateNewPstFile).
    ''' </summary>
    Private Sub cmdSaveEmail_Click(sender As Object, e As EventArgs) Handles cmdSaveEmail.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     If ChosenFolderPath = "" Or objSelectedImapConnector Is Nothing Then
40:         MsgBox("Please click the folder to save first.", vbInformation, TOOLBARNAME)
50:         Exit Sub
60:     End If
70:     SFD.Filter = EXPORT_WORD_PDF & "|*.pst"
80:     SFD.FileName = GetValidWindowsFileName(RemoveBracketsFromName(GetImapDisplayFolderNameOnly(ChosenFolderPath))) & CONST_EXTENSION
90:     If SFD.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
100:    OutputPstFile = GetFileNamePathWithoutOverwriting(SFD.FileName)
110:    blnCreateNewPstFile = True
120:    RunExport(eBatchMode.eBatchFolderToPst)
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveEmail_Click")
    End Sub

    ''' <summary>
    ''' The checked folders of every account (colFoldersCollection) go into one new PST per
    ''' account, "&lt;account&gt;.pst" in a chosen folder (eBatchAccountToPst).
    ''' </summary>
    Private Sub cmdSaveFolders_Click(sender As Object, e As EventArgs) Handles cmdSaveFolders.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
40:     For Each objRoot As TreeNode In tvAccounts.Nodes
50:         Dim colFolders As New Dictionary(Of String, String)
60:         ScanNodes(objRoot, colFolders)
70:         If colFolders.Count > 0 Then colFoldersCollection.Add(objRoot.Name, colFolders)
80:     Next
90:     If colFoldersCollection.Count = 0 Then
100:        MsgBox("You have not checked any folders in the Mailboxes", vbInformation, TOOLBARNAME)
110:        Exit Sub
120:    End If
130:    If Not ChooseDestinationFolder(objUISettings.FolderDestinationFolder) Then Exit Sub
140:    objUISettings.FolderDestinationFolder = strPdfDestinationFolder
150:    OutputPstFile = ""
160:    RunExport(eBatchMode.eBatchAccountToPst)
170:    Exit Sub
L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveFolders_Click")
    End Sub

    Private Sub ScanNodes(ByVal objParent As TreeNode, ByRef colFolders As Dictionary(Of String, String))
        For Each n As TreeNode In objParent.Nodes
            If n.Checked AndAlso Not colFolders.ContainsKey(n.Name) Then colFolders.Add(n.Name, n.Name)
            If n.Nodes.Count > 0 Then ScanNodes(n, colFolders)
        Next
    End Sub

    ''' <summary>Asks for the destination folder; it becomes strPdfDestinationFolder.</summary>
    Private Function ChooseDestinationFolder(strLastFolder As String) As Boolean
10:     On Error GoTo L0
20:     If My.Computer.FileSystem.DirectoryExists(strLastFolder) Then FBD.SelectedPath = strLastFolder
30:     FBD.ShowNewFolderButton = True
40:     FBD.Description = "Choose a destination folder from your disk where the PST files would be saved."
50:     If FBD.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False
60:     If Not My.Computer.FileSystem.DirectoryExists(FBD.SelectedPath) Then Return False
70:     strPdfDestinationFolder = FBD.SelectedPath
80:     Return True
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ChooseDestinationFolder")
    End Function

    Private Sub RunExport(intMode As eBatchMode)
10:     On Error GoTo L0
20:     objUISettings.SaveUICommon()
30:     WorkMode = intMode
40:     frmOutlookAlert = New fProgress()
50:     If frmOutlookAlert.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
60:         lblWarning.Text = "Export of Emails to PST successfully completed on " & Now()
70:     End If
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.RunExport")
    End Sub

    Private Sub cmdFilter_Click(sender As Object, e As EventArgs) Handles cmdFilter.Click
10:     On Error GoTo L0
20:     Dim objFilters As New frmFilters
30:     objFilters.setCaptions()
40:     Dim intResult As DialogResult = objFilters.ShowDialog()
50:     If intResult = Windows.Forms.DialogResult.OK Then
60:         enFilterData = New structFilterData
70:         With objFilters
80:             enFilterData.fKeyword = .tbKeywords.Text
90:             enFilterData.fIn = .cmbIn.SelectedIndex
100:            enFilterData.fFrom = .tbFrom.Text
110:            enFilterData.fTo = .tbTo.Text
120:            enFilterData.fTimeValue = .cmbTimeValue.Text
130:            enFilterData.dteStartDate = .dtStart.Value
140:            enFilterData.dteEndDate = .dtEnd.Value
150:            GetTimePeriod(.cmbTimeValue.Text, objFilters)
160:        End With
170:        blnFilteredApplied = True
180:        lblWarning.Text = CONST_FILTER_APPLIED
190:    ElseIf intResult = Windows.Forms.DialogResult.Abort Then
200:        cmdRemoveFilter_Click(Nothing, Nothing)
210:    End If
220:    Exit Sub
L0:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdFilter_Click")
    End Sub

    Private Sub cmdRemoveFilter_Click(sender As Object, e As EventArgs) Handles cmdRemoveFilter.Click
        blnFilteredApplied = False
        enFilterData = New structFilterData
        lblWarning.Text = CONST_NO_FILTER
    End Sub

    Private Sub cmdSimpleMode_Click(sender As Object, e As EventArgs) Handles cmdSimpleMode.Click
10:     On Error GoTo L0
20:     blnCancel = True
30:     Me.DialogResult = Windows.Forms.DialogResult.Cancel
40:     Me.Hide()
50:     frmbatch = New frmBatchConvert()
60:     frmbatch.CopyAccountsFromAdvancedMode()
70:     frmbatch.ShowDialog()
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSimpleMode_Click")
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
10:     On Error GoTo L0
20:     Dim objLicenseInfo As New fLicense
30:     objLicenseInfo.ShowDialog()
40:     fMain_Load(Nothing, Nothing)
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.LicenseInformation")
    End Sub

    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
10:     On Error GoTo L0
20:     If objUISettings IsNot Nothing Then
30:         objUISettings.Col_Subject = chSubject.Width : objUISettings.Col_From = chFrom.Width
40:         objUISettings.Col_To = chTo.Width : objUISettings.Col_Received = chReceived.Width : objUISettings.Col_Size = chSize.Width
50:         objUISettings.SaveUICommon()
60:     End If
70:     If Not blnCancel Then subEnd()
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.fMain_FormClosing")
    End Sub

End Class
