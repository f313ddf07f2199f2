''' <summary>
''' The form opens IMAP mail accounts, shows each account's folders as a checkable tree, and exports
''' either the checked folders of every account or one right-clicked folder into PST files. Open
''' connections live in the shared objImapConnectors dictionary, keyed by user name; the root tree
''' node's Name is used as that key. Each export sets shared state first (WorkMode, OutputPstFile,
''' strPdfDestinationFolder, colMailboxes, colFoldersCollection, RdoFolderPath,
''' blnCreateNewPstFile). It then hides this form, shows a modal fProgress dialog, and shows this
''' form again when the dialog closes. Filter settings edited here are kept in the shared
''' enFilterData and blnFilteredApplied.
''' </summary>
Public Class frmBatchConvert

    ''' <summary>
    ''' Set only when switching to advanced mode, so that FormClosing skips subEnd while this form
    ''' is replaced by fMain.
    ''' </summary>
    Dim blnCancel As Boolean = False
    'appear under the button
    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ShowPopUpMenuButton(cmsHelp, cmdHelp)
    End Sub
    Private Sub cmdAddAccounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddAccounts.Click
        ' The duplicate check runs on the typed user name before any connection is attempted;
        ' leaving early on a duplicate also skips the account-count refresh at the end.
        On Error GoTo L0

        Dim objLogin As New frmLogin
        If objLogin.ShowDialog() = Windows.Forms.DialogResult.OK Then
            With objLogin
                'Check if account already exists
                If objImapConnectors.ContainsKey(.tbUserName.Text) Then
                    MsgBox("Gmail Account for " & .tbUserName.Text & " is already configured and opened!")
                    Exit Sub
                End If
            End With

            ' The combo index is the authentication type: index 0 builds the connector from the
            ' user name alone, and any other index also passes the password.
            enImapLogin.UserName = objLogin.tbUserName.Text
            enImapLogin.Password = objLogin.PasswordTextBox.Text
            enImapLogin.AuthenticationType = objLogin.cbTypes.SelectedIndex

            Dim imapconnector As cImapConnector
            If enImapLogin.AuthenticationType = 0 Then
                imapconnector = New cImapConnector(enImapLogin.UserName)
            Else
                imapconnector = New cImapConnector(enImapLogin.UserName, enImapLogin.Password)
            End If
            ' Only a connected connector is registered and drawn in the tree. The ContainsKey
            ' guard is needed because Dictionary.Add throws on a key that already exists.
            If imapconnector.Connected Then
                If Not objImapConnectors.ContainsKey(imapconnector.UserName) Then objImapConnectors.Add(imapconnector.UserName, imapconnector)
                imapconnector.ListImapFoldersToTreeview(tvAccounts)
            Else
                ' On a failed connection, a non-empty strJustAddedImapAccount names a stored
                ' account entry; it is removed and the account list is saved, so the failed login
                ' does not stay in the settings.
                If strJustAddedImapAccount <> "" Then
                    objGlobalSettings.Accounts.Remove(strJustAddedImapAccount)
                    strJustAddedImapAccount = ""
                    objGlobalSettings.SaveAccounts()
                End If
            End If
        End If

        ' This runs even when the login dialog was cancelled. Nothing here disables export again,
        ' so once any account exists the button stays enabled.
        lblAccountsList.Text = "Accounts (" & objImapConnectors.Count & ")"
        If objImapConnectors.Count > 0 Then
            cmdExportAllToPst.Enabled = True

            tvAccounts.ExpandAll()
            pAccountsInfo.Visible = False
            tvAccounts.Visible = True
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdOpen_Click")
    End Sub


    ''' <summary>
    ''' Bound to the CheckedChanged event of lblAccountsList, which serves as both the account-count
    ''' caption and a select-all box. Its checked state is copied to every root node, and checkNodes
    ''' copies it to all nodes below.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAccountsList.CheckedChanged
        On Error GoTo L0

        For Each n As TreeNode In tvAccounts.Nodes
            n.Checked = lblAccountsList.Checked
            checkNodes(n)
        Next

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.lblFoldersList_CheckedChanged")
    End Sub
    ''' <summary>
    ''' Depth-first recursion that gives every descendant the select-all box's state, not the parent
    ''' node's state.
    ''' </summary>
    Private Sub checkNodes(objParentNode As TreeNode)
        On Error GoTo L0

        For Each n As TreeNode In objParentNode.Nodes
            n.Checked = lblAccountsList.Checked
            checkNodes(n)
        Next
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.checkNodes")
    End Sub
    Private Sub frmBatchConvert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo L0
        ' The info panel is sized to cover both the tree and the header row above it, so it fully
        ' hides them while no account is open.
        pAccountsInfo.Left = tvAccounts.Left
        pAccountsInfo.Top = tlpFolderTop.Top
        pAccountsInfo.Width = tvAccounts.Width
        pAccountsInfo.Height = tvAccounts.Height + tlpFolderTop.Height

        lblTrialMode.Text = "Trial Mode: Only " & 500 & " emails per folder are supported for export to PST file. Once registered, this limit is removed."
        tvAccounts.ImageList = il16

        Dim strMode As String = ""
        If blnRegistered Then
            strMode = "REGISTERED EDITION"
        Else
            strMode = "TRIAL EDITION"
        End If
        Dim tstr As String = ""
        ' The days-remaining count appears only for an evaluation copy that is not registered.
        If blnEval And Not blnRegistered Then
            tstr = strMode & " (" & intRemainingdays & " days remaining)"
        Else
            tstr = strMode
        End If
        Text = "PeldeNor Gmail to PST Converter - Simple Mode (" & fncAppVersion() & ") " & tstr & " " & GetBitness()

        ' The tree and the add-account panel are mutually exclusive: the panel shows only when no
        ' connector is open yet.
        If objImapConnectors.Count > 0 Then
            pAccountsInfo.Visible = False
            tvAccounts.Visible = True
        Else
            pAccountsInfo.Visible = True
            tvAccounts.Visible = False
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.frmBatchConvert_Load")
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub
    Private Sub ProductWebsiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub
    Private Sub LicenseInformationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        LicenseInformation()
    End Sub
    Sub LicenseInformation()
        ' After the license dialog closes, Resume Next makes closing and releasing it best-effort.
        ' It also covers the settings reload and title rebuild that follow, so errors there never
        ' reach L0.
        On Error GoTo L0
        Dim objLicenseInfo As New fLicense
        objLicenseInfo.ShowDialog()
        On Error Resume Next
        objLicenseInfo.Close()
        objLicenseInfo = Nothing
        Err.Clear()
        Dim strMode As String = ""
        ' Settings are reread so that blnRegistered reflects any registration made in the dialog.
        ' This title omits the mode text and bitness that Load adds.
        objGlobalSettings.ReadSettings()
        If blnRegistered Then
            strMode = "REGISTERED EDITION"
        Else
            strMode = "TRIAL EDITION"
        End If

        Me.Text = "PeldeNor Gmail to PST Converter (" & fncAppVersion() & ") " & strMode

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.LicenseInformation")
    End Sub
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        On Error GoTo L0
        Dim frmAbt As New frmAbout
        frmAbt.ShowDialog()
        frmAbt = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.AboutToolStripMenuItem_Click")
    End Sub
    Private Sub cmdExportAllToPst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportAllToPst.Click
        subExportAccountsToPst()
    End Sub
    Private Sub subExportAccountsToPst()
        On Error GoTo L0
        ' IsValidCall gates every export entry point on this form; when it returns False, nothing
        ' is reset or exported.
        If Not IsValidCall() Then
            Exit Sub
        End If

        ' Selections from a previous run are discarded. colFoldersCollection is dropped here and
        ' rebuilt only if a destination is chosen.
        colMailboxes.Clear()
        If colFoldersCollection IsNot Nothing Then
            colFoldersCollection.Clear()
            colFoldersCollection = Nothing

        End If
        Dim blnContinue As Boolean = False
        strPdfDestinationFolder = ""
        OutputPstFile = ""
        ' A single open account exports to one PST file named by the user, defaulting to the root
        ' node's text. Any other count, zero included, takes the folder-picker branch and writes
        ' into the chosen folder.
        If objImapConnectors.Count = 1 Then
            Dim DestFileName As String = ""
            If objImapConnectors.Count = 1 Then

                DestFileName = tvAccounts.Nodes(0).Text
            End If

            ' SaveFileToDisk then replaces this InitialDirectory with EmailDestinationFolder
            ' whenever that folder exists.
            If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then
                SFD.InitialDirectory = objUISettings.FolderDestinationFolder
            End If

            OutputPstFile = SaveFileToDisk("Outlook PST format (*.pst)|*.pst", DestFileName)
            If OutputPstFile <> "" Then
                Dim strExt As String = ""

                ' Suffix rule: when the helper returns exactly ".pst", the suffix stays ".pst".
                ' Anything else keeps the old extension and appends ".pst"; for a returned ".bak"
                ' the suffix becomes ".bak.pst".
                strExt = GetExtensionNameFromFileName(OutputPstFile)

                If strExt <> ".pst" Then
                    strExt = strExt & ".pst"
                Else
                    strExt = ".pst"
                End If

                ' The extension is stripped, the base path is shortened by
                ' GetFileName250characters, a trailing slash is cleared, and the suffix is added
                ' back. The result then passes through GetFileNamePathWithoutOverwriting.
                OutputPstFile = GetFilePathWithoutExtension(OutputPstFile)

                OutputPstFile = GetFileName250characters(OutputPstFile)

                OutputPstFile = fncClearEndSlash(OutputPstFile) & strExt
                OutputPstFile = GetFileNamePathWithoutOverwriting(OutputPstFile)

                ' The chosen folder is both remembered for the next dialog and stored in
                ' strPdfDestinationFolder for the export.
                objUISettings.FolderDestinationFolder = fncGetFolderPath(OutputPstFile)
                strPdfDestinationFolder = fncGetFolderPath(OutputPstFile)
                objUISettings.SaveUICommon()
                blnContinue = True
            End If
        Else
            If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then
                FBD.SelectedPath = objUISettings.FolderDestinationFolder
            End If

            FBD.ShowNewFolderButton = True
            FBD.Description = "Choose a destination folder from your disk where the PST files would be saved."
            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The folder is rechecked after the dialog; if it does not exist, blnContinue
                ' stays False and nothing is exported.
                If My.Computer.FileSystem.DirectoryExists(FBD.SelectedPath) Then
                    objUISettings.FolderDestinationFolder = FBD.SelectedPath
                    strPdfDestinationFolder = FBD.SelectedPath
                    objUISettings.SaveUICommon()
                    blnContinue = True
                End If
            End If
        End If
        If blnContinue Then
            WorkMode = eBatchMode.eBatchAccountToPst
            Dim strMailbox As String = ""
            Dim colFolders As Dictionary(Of String, String) = Nothing
            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
            ' Each root node's Name is added to colMailboxes, including mailboxes with nothing
            ' checked. Only mailboxes with at least one checked folder get an entry in
            ' colFoldersCollection. Two roots with the same Name would make Add throw into L0.
            For Each parentNode As TreeNode In tvAccounts.Nodes
                strMailbox = parentNode.Name
                colMailboxes.Add(strMailbox, strMailbox)

                If parentNode.Nodes.Count > 0 Then
                    colFolders = New Dictionary(Of String, String)
                    ScanPSTNodes(parentNode, colFolders)
                    If colFolders.Count > 0 Then
                        colFoldersCollection.Add(strMailbox, colFolders)
                    End If
                End If
            Next
            ' Because checked folders are counted across all mailboxes, export starts if any
            ' single mailbox has a checked folder.
            If colFoldersCollection.Count = 0 Then
                MsgBox("You have not checked any folders in the Mailboxes", vbInformation, "Gmail to PST Converter")
                Exit Sub
            End If

            ' The progress dialog is modal and owned by this form. The success text is set only on
            ' an OK result, and the form is shown again whatever the result.
            Me.Hide()
            frmOutlookAlert = New fProgress()
            Dim objresult As DialogResult = frmOutlookAlert.ShowDialog(Me)
            If objresult = Windows.Forms.DialogResult.OK Then
                lblWarning.Text = "Export of Emails to PST successfully completed on " & Now()
            End If
            Me.Show()
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.subExportAccountsToPst")
    End Sub
    ''' <summary>
    ''' Depth-first walk that collects the Name of each checked node. It also descends into
    ''' unchecked nodes, so a checked subfolder under an unchecked parent is still exported.
    ''' ContainsKey keeps a repeated Name from throwing.
    ''' </summary>
    Private Sub ScanPSTNodes(ByVal objNodeMailbox As TreeNode, ByRef colFolders As Dictionary(Of String, String))
        On Error GoTo L0
        Dim strFolder As String = ""
        For Each n As TreeNode In objNodeMailbox.Nodes
            If n.Checked Then
                strFolder = n.Name
                If Not colFolders.ContainsKey(strFolder) Then colFolders.Add(strFolder, strFolder)
            End If
            If n.Nodes.Count > 0 Then
                ScanPSTNodes(n, colFolders)
            End If

        Next
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.ScanPSTNodes")
    End Sub
    ''' <summary>
    ''' Returns the chosen path, or an empty string on cancel. Err_Handler is a retry point rather
    ''' than a handler: it reopens the dialog when reading the chosen name fails with error 5.
    ''' </summary>
    Function SaveFileToDisk(ByVal strFilter As String, Optional ByVal filename As String = "") As String
        On Error GoTo L9
        Dim tfName As String = ""
        Dim err_counter As Integer = 0
Err_Handler:
        If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then
            SFD.InitialDirectory = objUISettings.EmailDestinationFolder
        End If
        SFD.Filter = strFilter
        SFD.FileName = filename
        On Error Resume Next
        If SFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            objUISettings.EmailDestinationFolder = fncGetFolderPath(SFD.FileName)

            objUISettings.SaveUICommon()

            ' Re-issuing On Error Resume Next clears Err, so the checks below see only errors from
            ' reading SFD.FileName, not from saving the folder above.
            On Error Resume Next
            tfName = SFD.FileName
            If Err.Number = 5 Then ' filename path is too long
                ' The counter allows three retries, each showing the suggested name. On the fourth
                ' such failure a critical message is shown and the function exits with no path,
                ' which callers treat like a cancel.
                If err_counter <= 2 Then
                    Err.Clear()
                    err_counter += 1
                    MsgBox(filename & vbCrLf & vbCrLf & "Path is too long. Try with a shorter name.", MsgBoxStyle.Exclamation)
                    GoTo Err_Handler
                Else
                    MsgBox("Cannot Output because of the following error:" & vbCrLf & Err.Description, MsgBoxStyle.Critical)
                    Err.Clear()
                    Exit Function
                End If
            ElseIf Err.Number <> 0 Then
                GoTo L9
            End If

        End If
        Err.Clear()
        Return tfName
        Exit Function
L9:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.SaveFileToDisk")
    End Function
    ''' <summary>
    ''' blnCancel is set before hiding so that closing this form later does not call subEnd. This
    ''' handler does not return until the modal fMain closes.
    ''' </summary>
    Private Sub cmdAdvancedMode_Click(sender As Object, e As EventArgs) Handles cmdAdvancedMode.Click
        On Error GoTo L0
        blnCancel = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
        frmMain = New fMain()
        frmMain.CopyAccountsFromSimpleMode()
        frmMain.ShowDialog()
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdAdvancedMode_Click")
    End Sub
    Sub CopyAccountsFromAdvancedMode()
        On Error GoTo L0
        ' Every open connector draws its folders into the tree. The inner count check repeats the
        ' outer one.
        tvAccounts.ImageList = il16
        'Display all imap accounts in treeview
        If objImapConnectors.Count > 0 Then
            For Each objConnector As cImapConnector In objImapConnectors.Values
                objConnector.ListImapFoldersToTreeview(tvAccounts)
            Next

            If objImapConnectors.Count > 0 Then
                cmdExportAllToPst.Enabled = True
                tvAccounts.ExpandAll()
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.CopyAccountsFromAdvancedMode")
    End Sub

    Private Sub frmBatchConvert_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo L0
        ' Closing this form ends the application through subEnd, unless the close comes after
        ' switching to advanced mode.
        If Not blnCancel Then
            subEnd()
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.frmBatchConvert_FormClosing")
    End Sub
    'Filters button
    Private Sub cbFilterPst_Click(sender As Object, e As EventArgs) Handles cbFilterPst.Click
        ' The filter dialog is pre-filled from enFilterData. Dates are copied only when
        ' IsValidDate accepts them; otherwise the pickers keep their defaults.
        On Error GoTo L0
        Dim frmFiltersBatch As New frmFilters
        Dim intResult As DialogResult
        frmFiltersBatch.setCaptions()

        With frmFiltersBatch
            .tbKeywords.Text = enFilterData.fKeyword
            .cmbIn.SelectedIndex = enFilterData.fIn
            .tbFrom.Text = enFilterData.fFrom
            .tbTo.Text = enFilterData.fTo
            .cmbTimeValue.Text = enFilterData.fTimeValue
            If IsValidDate(enFilterData.dteStartDate) Then
                .dtStart.Value = fNZ(enFilterData.dteStartDate, vbDate)
            End If
            If IsValidDate(enFilterData.dteEndDate) Then
                .dtEnd.Value = fNZ(enFilterData.dteEndDate, vbDate)
            End If
        End With
        intResult = frmFiltersBatch.ShowDialog()
        ' On OK the filter is replaced wholesale: a fresh structFilterData is filled from the
        ' dialog and GetTimePeriod is applied. Abort removes the filter, and any other result
        ' leaves the current filter unchanged.
        If intResult = Windows.Forms.DialogResult.OK Then
            blnFilteredApplied = True
            enFilterData = New structFilterData
            With frmFiltersBatch
                enFilterData.fKeyword = .tbKeywords.Text
                enFilterData.fIn = .cmbIn.SelectedIndex
                enFilterData.fFrom = .tbFrom.Text
                enFilterData.fTo = .tbTo.Text
                enFilterData.fTimeValue = .cmbTimeValue.Text
                enFilterData.dteStartDate = .dtStart.Value
                enFilterData.dteEndDate = .dtEnd.Value
                GetTimePeriod(.cmbTimeValue.Text, frmFiltersBatch)
            End With
            cbFilterPst.Image = il16.Images.Item("filter_applied")
            lblWarning.Text = CONST_FILTER_APPLIED
        ElseIf intResult = Windows.Forms.DialogResult.Abort Then
            RemoveFilter()
        End If
        frmFiltersBatch = Nothing
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cbFilterPst_Click")
    End Sub
    Private Sub RemoveFilter()
        On Error GoTo L0
        ' With no filter applied, this returns early and leaves the label and icon untouched.
        If blnFilteredApplied = False Then Exit Sub

        lblWarning.Text = CONST_NO_FILTER
        blnFilteredApplied = False
        enFilterData = New structFilterData
        cbFilterPst.Image = il16.Images.Item("filter")
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cbRemoveFilter_Click")
    End Sub
    Private Sub cbRemoveFilter_Click(sender As Object, e As EventArgs) Handles cbRemoveFilter.Click
        RemoveFilter()
    End Sub
    'Context menu for Export to PST file
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        On Error GoTo L0

        ' Context-menu commands act only when a node is selected; tvAccounts_NodeMouseClick makes
        ' the clicked node selected.
        If tvAccounts.SelectedNode IsNot Nothing Then
            subSaveFolderToExistingPst()
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.ToolStripMenuItem1_Click")
    End Sub
    'Save to existing PST file
    Private Sub subSaveFolderToExistingPst()
        On Error GoTo L0

        If Not IsValidCall() Then
            Exit Sub
        End If

        strPdfDestinationFolder = ""

        Dim objSelectedAccountNode As TreeNode
        ' The account is found through the root of the selected node, whose Name is the connector
        ' key. Each missing piece (root, connector, chosen file, PST folder) silently ends the
        ' command.
        objSelectedAccountNode = FindRootNode(tvAccounts.SelectedNode)
        If objSelectedAccountNode IsNot Nothing Then
            If objImapConnectors.ContainsKey(objSelectedAccountNode.Name) Then
                objSelectedImapConnector = objImapConnectors(objSelectedAccountNode.Name)
                If objSelectedImapConnector IsNot Nothing Then
                    Dim strFullPathFileName As String = ""
                    strFullPathFileName = OpenFileFromDiskSingle("PST File (*.pst)|*.pst")
                    If strFullPathFileName <> "" Then
                        Dim objFolder As New frmPST
                        objFolder.PstFile = strFullPathFileName
                        If objFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ' RdoFolderPath is the destination folder picked inside the existing
                            ' PST. An empty value means nothing was picked, so no export starts.
                            RdoFolderPath = objFolder.RdoFolderPath
                            If RdoFolderPath <> "" Then
                                WorkMode = eBatchMode.eBatchFolderToPst
                                Me.Hide()
                                frmOutlookAlert = New fProgress()
                                Dim objresult As DialogResult = frmOutlookAlert.ShowDialog(Me)
                                If objresult = Windows.Forms.DialogResult.OK Then
                                    lblWarning.Text = "Export of Emails to PST successfully completed on " & Now()
                                End If
                                Me.Show()
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.subSaveFolderToMsgFiles")
    End Sub
    ''' <summary>
    ''' Returns the picked path, or an empty string on cancel. The folder is remembered only when
    ''' the picked file exists, but the path is returned either way.
    ''' </summary>
    Function OpenFileFromDiskSingle(ByVal strFilter As String) As String
        On Error GoTo L0
        Dim strFullPathFileName As String = ""
        If My.Computer.FileSystem.DirectoryExists(objUISettings.strPSTFolder) Then
            OFD.InitialDirectory = objUISettings.strPSTFolder
        End If

        OFD.Multiselect = False

        OFD.Filter = strFilter
        OFD.FileName = ""
        If OFD.ShowDialog() = DialogResult.OK Then
            strFullPathFileName = OFD.FileName
            If My.Computer.FileSystem.FileExists(strFullPathFileName) Then

                objUISettings.strPSTFolder = fncGetFolderPath(strFullPathFileName)
                objUISettings.SaveUICommon()
            End If
        End If

        Return strFullPathFileName
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.OpenFileFromDiskSingle")
    End Function
    Private Sub lblAddImapAccount_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblAddImapAccount.LinkClicked
        cmdAddAccounts_Click(Nothing, Nothing)
    End Sub


    Private Sub tvAccounts_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvAccounts.AfterSelect
        setSelectedNodeImage(e.Node)
    End Sub
    Private Sub tvAccounts_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvAccounts.NodeMouseClick
        On Error GoTo L0
        ' Add global var for selected node
        tvAccounts.SelectedNode = e.Node
        ChosenFolderPath = e.Node.Name
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.FindRootNode")
    End Sub
    'context menu clicked - Export Folder to new PST file
    Private Sub ExportFolderToNewPSTFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportFolderToNewPSTFileToolStripMenuItem.Click
        On Error GoTo L0

        If tvAccounts.SelectedNode IsNot Nothing Then
            subSaveFolderToNewPst()
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.ToolStripMenuItem1_Click")
    End Sub
    Private Sub subSaveFolderToNewPst()
        On Error GoTo L0
        If Not IsValidCall() Then
            Exit Sub
        End If
        strPdfDestinationFolder = ""

        Dim objSelectedAccountNode As TreeNode
        objSelectedAccountNode = FindRootNode(tvAccounts.SelectedNode)
        If objSelectedAccountNode IsNot Nothing Then
            If objImapConnectors.ContainsKey(objSelectedAccountNode.Name) Then
                objSelectedImapConnector = objImapConnectors(objSelectedAccountNode.Name)
                If objSelectedImapConnector IsNot Nothing Then
                    strPdfDestinationFolder = ""

                    Dim tfName As String = ""
                    ' The default file name comes from the chosen folder path with brackets
                    ' removed. Unlike the whole-account export, the returned path is used without
                    ' extension or length adjustment.
                    tfName = GetFolderNameFromPath(ChosenFolderPath)
                    tfName = RemoveBracketsFromName(tfName)

                    OutputPstFile = SaveFileToDisk("PST File (*.pst)|*.pst", tfName)
                    If OutputPstFile <> "" Then
                        'Output File should be a new PST
                        blnCreateNewPstFile = True
                        WorkMode = eBatchMode.eBatchFolderToPst
                        Me.Hide()
                        frmOutlookAlert = New fProgress()
                        Dim objresult As DialogResult = frmOutlookAlert.ShowDialog(Me)
                        If objresult = Windows.Forms.DialogResult.OK Then
                            lblWarning.Text = "Export of Emails to PST file successfully completed on " & Now()
                        End If
                        Me.Show()
                    End If
                    blnCreateNewPstFile = False
                End If
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.subSaveFolderToMsgFiles")
    End Sub
    Private Sub cmsTree_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsTree.Opening
        ' The node under the mouse pointer decides the menu. Root account nodes cancel it, so the
        ' folder commands open only on folders or on blank tree space.
        Dim theNode As TreeNode = tvAccounts.GetNodeAt(tvAccounts.PointToClient(Cursor.Position))
        If theNode IsNot Nothing Then
            If theNode.Level = 0 Then e.Cancel = True
        End If
    End Sub


End Class
