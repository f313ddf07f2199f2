''' <summary>
''' Lets the user sign in to Microsoft 365 mailboxes, see each mailbox's folders in a checkable
''' tree, and export the checked folders to MSG files in a chosen directory. Each successful login
''' registers a c365Connector in the shared objMailAccountConnectors dictionary, keyed by email
''' address, and draws its folders into tvAccounts. Before the modal fProgress dialog opens, the
''' export fills the shared colMailboxes, colFoldersCollection, strPdfDestinationFolder and
''' WorkMode. The filter state in blnFilteredApplied and enFilterData is shared as well, and
''' switching to advanced mode hands the tree to fMain. Every handler reports errors through
''' subGlobalErrorHandler, passing the numeric line label from Erl.
''' </summary>
Public Class frmBatchConvert
    ''' <summary>
    ''' Set when control is handed to advanced mode, so that FormClosing skips subEnd while this
    ''' form is only being dismissed.
    ''' </summary>
    Private blnCancel As Boolean = False

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
        ' Opens the cmsHelp context menu anchored to the help button instead of running a single
        ' action.
        ShowPopUpMenuButton(cmsHelp, cmdHelp)
    End Sub

    ''' <summary>
    ''' Shows the login dialog and, on OK, refuses an email that is already open. Otherwise it
    ''' connects, registers the connector and lists its folders, and on a failed connection rolls
    ''' back the account just saved to settings.
    ''' </summary>
    Private Sub cmdAddAccounts_Click(sender As Object, e As EventArgs) Handles cmdAddAccounts.Click
10:
        On Error GoTo L0

        Dim strMailbag As String = ""

        ' Export stays disabled while the login runs and is turned back on at the end only if at
        ' least one connector exists.
        cmdSaveAsMsgAccount.Enabled = False

20:
        Dim frmLoginMailboxes As New frmLogin

30:
        If frmLoginMailboxes.ShowDialog() = DialogResult.OK Then
40:
            With frmLoginMailboxes
                strMailbag = .tbUserEmail.Text
50:
                ' The key is the email exactly as typed, so this check only catches a repeat login
                ' typed the same way.
                If objMailAccountConnectors.ContainsKey(strMailbag) Then
60:
                    MsgBox("Account for " & strMailbag & " is already configured and opened!")
70:
                    Exit Sub

                    ' trying again to log into the same mailbox
                End If
120:
            End With
130:
            Dim objConnector As New c365Connector(strMailbag)
140:
            If objConnector.Connected Then
150:
                ' The connector is registered under its own UserEmail, which can differ from the
                ' typed text, so the check is repeated here; a duplicate Add would raise an error
                ' and jump to the handler.
                If Not objMailAccountConnectors.ContainsKey(objConnector.UserEmail) Then
160:
                    objMailAccountConnectors.Add(objConnector.UserEmail, objConnector)
170:
                End If
180:
                objConnector.ListFoldersToTreeview(tvAccounts)
190:
            Else
200:
                ' A non-empty strJustAddedMailAccount marks an account written to settings during
                ' this login; it is removed and saved again so a failed connection leaves nothing
                ' stored, and it is cleared so it cannot be removed twice.
                If strJustAddedMailAccount <> "" Then
210:
                    objGlobalSettings.Accounts.Remove(strJustAddedMailAccount)
220:
                    strJustAddedMailAccount = ""
230:
                    objGlobalSettings.SaveAccounts("")
240:
                End If
250:
            End If
260:
        End If
290:
        ' Runs for every path that reaches here, so the tree is expanded and export enabled
        ' whenever any mailbox is connected, including ones added earlier.
        If objMailAccountConnectors.Count > 0 Then
            tvAccounts.ExpandAll()
300:
            cmdSaveAsMsgAccount.Enabled = True
360:
        End If
370:
        Exit Sub

L0:
380:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdOpen_Click")

    End Sub

    Private Sub cmdSettings_Click(sender As Object, e As EventArgs) Handles cmdSettings.Click
        On Error GoTo L0

190:
        Dim frmSettings As New fSettings

200:
        frmSettings.ShowDialog()

        frmSettings = Nothing

240:
        Exit Sub

L0:
250:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdSettings_Click")

    End Sub

    ''' <summary>
    ''' The "select all" checkbox sets every root node to its own state, and checkNodes then pushes
    ''' that same value down each subtree.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(sender As Object, e As EventArgs) Handles lblAccountsList.CheckedChanged
10:
        On Error GoTo L0

20:
        For Each Nod As TreeNode In tvAccounts.Nodes
30:
            Nod.Checked = lblAccountsList.Checked
            checkNodes(Nod)
40:
        Next
50:
        Exit Sub

L0:
60:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.lblFoldersList_CheckedChanged")

    End Sub

    ''' <summary>
    ''' Recurses to the full depth of the tree, giving every descendant the checkbox's value rather
    ''' than its parent's value.
    ''' </summary>
    Private Sub checkNodes(ByVal objParentNode As TreeNode)
10:
        On Error GoTo L0

20:
        For Each Nod As TreeNode In objParentNode.Nodes
30:
            Nod.Checked = lblAccountsList.Checked
            checkNodes(Nod)
40:
        Next
50:
        Exit Sub

L0:
60:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.checkNodes")

    End Sub

    Private Sub frmBatchConvert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:
        On Error GoTo L0

20:
        ' The image list is attached before any nodes are added, so that nodes added later find
        ' their image keys.
        tvAccounts.ImageList = il16

30:
        Dim strType As String = ""

40:
        If blnRegistered Then
50:
            strType = "REGISTERED EDITION"
60:
        Else
70:
            strType = "TRIAL EDITION"
80:
        End If
90:
        Dim strExpire As String = ""
100:
        ' The remaining days appear only for an evaluation copy that is not registered; for
        ' example, blnEval True, blnRegistered False and 12 days give "TRIAL EDITION (12 days
        ' remaining)".
        If blnEval And Not blnRegistered Then
110:
            strExpire = strType & " (" & intRemainingdays & " days remaining)"
120:
        Else
130:
            strExpire = strType
140:
        End If
160:

        'Version
        Me.Text = "PeldeNor M365 Email to MSG Converter - Simple Mode " & "(" & fncAppVersion() & ") " & strType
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
    ''' Shows the license dialog modally and then re-reads settings before testing blnRegistered, so
    ''' the title reflects the registration state after the dialog closes.
    ''' </summary>
    Public Sub LicenseInformation()
10:
        On Error GoTo L0

20:
        Dim fL As New fLicense()

30:
        fL.ShowDialog()
40:
        ' Errors from closing an already-closed dialog are ignored; the L0 handler is not
        ' re-armed, so any later error in this method is also skipped.
        On Error Resume Next
50:
        fL.Close()
60:
        fL = Nothing
70:
        Err.Clear()

80:
        Dim strType As String = ""

90:
        objGlobalSettings.ReadSettings()
100:
        If blnRegistered Then
110:
            strType = "REGISTERED EDITION"
120:
        Else
130:
            strType = "TRIAL EDITION"
140:
        End If
150:
        Me.Text = "PeldeNor M365 Email to MSG Converter " & "(" & fncAppVersion() & ") " & strType
160:
        Exit Sub

L0:
170:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.LicenseInformation")

    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
10:
        On Error GoTo L0

20:
        Dim frmAbout As New frmAbout

30:
        frmAbout.ShowDialog()
40:
        frmAbout = Nothing
50:
        Exit Sub

L0:
60:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.AboutToolStripMenuItem_Click")

    End Sub

    Private Sub cmdStartBatchConversionToPdf_Click(sender As Object, e As EventArgs) Handles cmdSaveAsMsgAccount.Click
        subSaveMailAccountsToMsgFiles()

    End Sub

    ''' <summary>
    ''' Collects the checked folders of every mailbox in the tree, asks for a destination and runs
    ''' the export in the modal progress dialog. With no accounts in the tree it does nothing and
    ''' shows no message.
    ''' </summary>
    Private Sub subSaveMailAccountsToMsgFiles()
10:
        On Error GoTo L0

20:
        If Not IsValidCall() Then
            Exit Sub
        End If
30:
        ' Results from a previous run are discarded first, so the progress dialog only sees this
        ' run's mailboxes and folders.
        colMailboxes.Clear()
40:
        If colFoldersCollection IsNot Nothing Then
50:
            colFoldersCollection.Clear()
60:
            colFoldersCollection = Nothing
70:
        End If

        '' check if there are any accounts at all
80:
        If tvAccounts.Nodes.Count > 0 Then
90:
            ' Preselects the last used destination, but only if it still exists on disk.
            If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then
100:
                FBD.SelectedPath = objUISettings.FolderDestinationFolder
110:
            End If
120:
            FBD.ShowNewFolderButton = True
130:
            FBD.Description = "Choose a destination folder from your disk where the MSG files would be saved."
140:
            If FBD.ShowDialog() = DialogResult.OK Then
150:
                ' The chosen path goes into the shared strPdfDestinationFolder and is also saved
                ' as the next default.
                strPdfDestinationFolder = FBD.SelectedPath
160:
                objUISettings.FolderDestinationFolder = FBD.SelectedPath
170:
                objUISettings.SaveUICommon()
180:
                WorkMode = eBatchMode.eBatchAccountToMsg
190:
                Dim strMailbox As String = ""
200:
                Dim colSingleFolder As Dictionary(Of String, String) = Nothing
210:
                colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
220:
                For Each Nod As TreeNode In tvAccounts.Nodes
230:
                    ' The node Name serves as the mailbox key. Every root node is listed in
                    ' colMailboxes, but only mailboxes with at least one checked folder get an
                    ' entry in colFoldersCollection. For example, mailbox A with 3 checked folders
                    ' and mailbox B with none give 2 mailboxes and 1 folder entry.
                    strMailbox = Nod.Name

240:
                    colMailboxes.Add(strMailbox, strMailbox)

250:
                    If Nod.Nodes.Count > 0 Then
260:
                        colSingleFolder = New Dictionary(Of String, String)
270:
                        ScanPSTNodes(Nod, colSingleFolder, strMailbox)
280:
                        If colSingleFolder.Count > 0 Then
290:
                            colFoldersCollection.Add(strMailbox, colSingleFolder)
300:
                        End If
310:
                    End If
320:
                Next
330:
                ' When nothing is checked, this returns before Hide, so the form stays visible for
                ' the user to check folders.
                If colFoldersCollection.Count = 0 Then
340:
                    MsgBox("You have not checked any folders in the Mailboxes", MsgBoxStyle.Information, "PeldeNor M365 Email to MSG Converter")
350:
                    Exit Sub
                End If
370:
                ' The form is hidden while the progress dialog is open and shown again whatever
                ' the result; the success text appears only on OK.
                Me.Hide()

380:
                frmOutlookAlert = New fProgress

390:

400:
                Dim dlgRes As DialogResult = frmOutlookAlert.ShowDialog(Me)

410:
                If dlgRes = DialogResult.OK Then
420:
                    lblWarning.Text = "Export of Emails to MSG files successfully completed!"
430:
                End If
440:
                Me.Show()
450:
            End If
460:
        End If
470:
        Exit Sub

L0:
480:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.subSaveMailAccountsToMsgFiles")

    End Sub
    ''' <summary>
    ''' Walks the subtree depth-first, recording each checked node as Name mapped to its path with
    ''' the mailbox prefix removed. Children are visited even when their parent is unchecked, and
    ''' the first node found with a given Name wins.
    ''' </summary>
    Private Sub ScanPSTNodes(ByVal objNodeMailbox As TreeNode, ByRef colFolders As Dictionary(Of String, String), MailboxName As String)
10:
        On Error GoTo L0

20:
        Dim strFPath As String = ""
30:
        Dim strFName As String = ""
40:
        For Each objFolder As TreeNode In objNodeMailbox.Nodes
50:
            If objFolder.Checked Then
60:
                strFPath = Replace(objFolder.FullPath, MailboxName & "\", "")
70:
                strFName = objFolder.Name
80:
                If Not colFolders.ContainsKey(strFName) Then
90:
                    colFolders.Add(strFName, strFPath)
100:
                End If
110:
            End If
120:
            If objFolder.Nodes.Count > 0 Then
130:
                ScanPSTNodes(objFolder, colFolders, MailboxName)
140:
            End If
150:
        Next
160:
        Exit Sub

L0:
170:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ScanPSTNodes")

    End Sub

    ''' <summary>
    ''' blnCancel is set before anything else so that closing this form does not run subEnd. The
    ''' call then blocks in fMain's modal dialog until advanced mode closes.
    ''' </summary>
    Private Sub cmdAdvancedMode_Click(sender As Object, e As EventArgs) Handles cmdAdvancedMode.Click
10:
        On Error GoTo L0
        blnCancel = True
        Me.DialogResult = DialogResult.Cancel
20:
        Me.Hide()

30:
        frmMain = New fMain
40:
        frmMain.CopyAccountsFromSimpleMode(tvAccounts)

50:
        frmMain.ShowDialog()
60:
        Exit Sub

L0:
70:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdAdvancedMode_Click")

    End Sub
    ''' <summary>
    ''' Rebuilds the tree from advanced mode's TreeView, copying nodes only when connectors exist,
    ''' and shows the account count in the checkbox caption.
    ''' </summary>
    Public Sub CopyAccountsFromAdvancedMode(ByVal tvAccountsAdvanced As TreeView)
10:
        On Error GoTo L0

20:
        tvAccounts.Nodes.Clear()
30:
        tvAccounts.ImageList = il16

40:
        cmdSaveAsMsgAccount.Enabled = False
50:

60:
        If objMailAccountConnectors.Count > 0 Then
70:
            CopyTreeNodes(tvAccountsAdvanced, tvAccounts)
80:
            lblAccountsList.Text = "Accounts (" & objMailAccountConnectors.Count & ")"

90:
            cmdSaveAsMsgAccount.Enabled = True
100:
            tvAccounts.ExpandAll()

110:
            ' A filter applied in advanced mode is reflected here by the filter icon and the tree
            ' background.
            If blnFilteredApplied Then
120:
                cbFilterPst.Image = il16.Images("filter_applied")
130:
                ApplyFilterToTreeView()
140:
            End If
190:
        End If
200:
        Exit Sub

L0:
210:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.CopyAccountsFromAdvancedMode")

    End Sub
    ''' <summary>
    ''' Shows the filter state only as the tree background: Honeydew while a filter is active, white
    ''' otherwise.
    ''' </summary>
    Private Sub ApplyFilterToTreeView()
10:
        On Error GoTo L0

140:
        If Not blnFilteredApplied Then
150:
            tvAccounts.BackColor = Color.White
160:
        Else
170:
            tvAccounts.BackColor = Color.Honeydew
180:
        End If
190:
        Exit Sub

L0:
200:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ApplyFilterToTreeView")

    End Sub

    Private Sub frmBatchConvert_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
10:
        On Error GoTo L0
20:
        If Not blnCancel Then
30:
            subEnd()
40:
        End If
50:
        Exit Sub

L0:
60:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.frmBatchConvert_FormClosing")

    End Sub

    ''' <summary>
    ''' Loads the current filter into the dialog and acts on the result. OK replaces the stored
    ''' filter entirely, Abort removes it, and any other result leaves it unchanged.
    ''' </summary>
    Private Sub cbFilterPst_Click(sender As Object, e As EventArgs) Handles cbFilterPst.Click
10:
        On Error GoTo L0

20:
        Dim frmFilters As New frmFilters

30:
40:
        frmFilters.setCaptions()
50:
        Dim dResult As DialogResult
        With frmFilters
60:
            .tbKeywords.Text = enFilterData.fKeyword
70:
            .tbFrom.Text = enFilterData.fFrom
80:
            .chkUnread.Checked = enFilterData.OnlyUnreadEmails
90:
            .chkHasAttachments.Checked = enFilterData.OnlyAttachments
100:
            .cmbTimeValue.Text = enFilterData.fTimeValue
110:
            ' Dates are copied into the pickers only when IsValidDate accepts them, so an unset
            ' date leaves the picker's own default.
            If IsValidDate(enFilterData.dteStartDate) Then
120:
                .dtStart.Value = CType(fNZ(CType(enFilterData.dteStartDate, Object), VariantType.Date), Date)
130:
            End If
140:
            If IsValidDate(enFilterData.dteEndDate) Then
150:
                .dtEnd.Value = CType(fNZ(CType(enFilterData.dteEndDate, Object), VariantType.Date), Date)
160:
            End If
170:
        End With
180:
        dResult = frmFilters.ShowDialog()
190:
        If dResult = Windows.Forms.DialogResult.OK Then
200:
            blnFilteredApplied = True

210:
            ' A fresh structure is created so that fields not assigned below start from defaults
            ' rather than the old filter.
            enFilterData = New structFilterData
220:
            With frmFilters
230:
                enFilterData.fKeyword = .tbKeywords.Text
240:
                enFilterData.fFrom = .tbFrom.Text
250:
                enFilterData.OnlyUnreadEmails = .chkUnread.Checked
260:
                enFilterData.OnlyAttachments = .chkHasAttachments.Checked
270:
                enFilterData.fTimeValue = .cmbTimeValue.Text
280:
                enFilterData.dteStartDate = .dtStart.Value
290:
                enFilterData.dteEndDate = .dtEnd.Value

300:
                GetTimePeriod(.cmbTimeValue.Text, frmFilters)
310:
            End With
320:
            cbFilterPst.Image = il16.Images("filter_applied")
330:
            lblWarning.Text = CONST_FILTER_APPLIED
340:
            ApplyFilterToTreeView()

350:
        Else
            If dResult = Windows.Forms.DialogResult.Abort Then
360:
                RemoveFilter()
370:
            End If
        End If
380:
        frmFilters = Nothing
390:
        Exit Sub

L0:
400:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbFilterPst_Click")

    End Sub
    ''' <summary>
    ''' Does nothing when no filter is active. Otherwise it resets the flag, data, icon, label and
    ''' background together, so they never disagree.
    ''' </summary>
    Private Sub RemoveFilter()
10:
        On Error GoTo L0

20:
        If Not blnFilteredApplied Then
            Exit Sub
        End If
30:
        lblWarning.Text = CONST_NO_FILTER
40:
        blnFilteredApplied = False
50:
        enFilterData = New structFilterData
60:
        cbFilterPst.Image = il16.Images("filter")
70:
        ApplyFilterToTreeView()
80:
        Exit Sub

L0:
90:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cbRemoveFilter_Click")

    End Sub

    ''' <summary>
    ''' The remove button shares RemoveFilter with the Abort result of the filter dialog.
    ''' </summary>
    Private Sub cbRemoveFilter_Click(sender As Object, e As EventArgs) Handles cbRemoveFilter.Click
        RemoveFilter()

    End Sub

    Private Sub tvAccounts_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvAccounts.AfterSelect
        ' Keeps the same icon on a selected node instead of switching to the list's selected
        ' image.
        e.Node.SelectedImageKey = e.Node.ImageKey
    End Sub
End Class
