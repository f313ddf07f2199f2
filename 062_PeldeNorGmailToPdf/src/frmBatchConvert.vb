''' <summary>
''' Simple mode of the Gmail to PDF Converter (the window Main opens by default): add Gmail
''' accounts (OAuth 2.0 or app password), check their folders, optionally set a filter, and save
''' every message of the checked folders as PDF (per e-mail, or merged per folder or account) with
''' the options of fSaveAsPdfImap. Adapted
''' from the Gmail to MBOX product's batch form (Gmail sign-in: OAuth or app password).
''' </summary>
Public Class frmBatchConvert

    ''' <summary>
    ''' Set only when switching to Advanced Mode, so FormClosing skips subEnd while fMain takes over.
    ''' </summary>
    Dim blnCancel As Boolean = False

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ShowPopUpMenuButton(cmsHelp, cmdHelp)
    End Sub

    Private Sub cmdAddAccounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddAccounts.Click
        On Error GoTo L0

        Dim objLogin As New frmLogin
        If objLogin.ShowDialog() = Windows.Forms.DialogResult.OK Then
            With objLogin
                If objImapConnectors.ContainsKey(Trim(.tbUserName.Text)) Then
                    MsgBox("Gmail Account for " & .tbUserName.Text & " is already configured and opened!")
                    Exit Sub
                End If
            End With

            enImapLogin.UserName = Trim(objLogin.tbUserName.Text)
            enImapLogin.Password = objLogin.PasswordTextBox.Text
            enImapLogin.AuthenticationType = objLogin.cbTypes.SelectedIndex

            Dim imapconnector As cImapConnector
            If enImapLogin.AuthenticationType = 0 Then
                imapconnector = New cImapConnector(enImapLogin.UserName)
            Else
                imapconnector = New cImapConnector(enImapLogin.UserName, enImapLogin.Password)
            End If
            If imapconnector.Connected Then
                If Not objImapConnectors.ContainsKey(imapconnector.UserName) Then objImapConnectors.Add(imapconnector.UserName, imapconnector)
                imapconnector.ListImapFoldersToTreeview(tvAccounts)
            Else
                If strJustAddedImapAccount <> "" Then
                    objGlobalSettings.Accounts.Remove(strJustAddedImapAccount)
                    strJustAddedImapAccount = ""
                    objGlobalSettings.SaveAccounts()
                End If
            End If
        End If

        ShowAccounts()
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdAddAccounts_Click")
    End Sub

    Private Sub ShowAccounts()
        lblAccountsList.Text = "Accounts (" & objImapConnectors.Count & ")"
        If objImapConnectors.Count > 0 Then
            cmdExportAllToEml.Enabled = True
            tvAccounts.ExpandAll()
            pAccountsInfo.Visible = False
            tvAccounts.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Every node gets the state of the check box, because TreeView does not pass a check on to
    ''' child nodes.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAccountsList.CheckedChanged
        On Error GoTo L0
        For Each n As TreeNode In tvAccounts.Nodes
            n.Checked = lblAccountsList.Checked
            checkNodes(n)
        Next
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.chkAll_CheckedChanged")
    End Sub

    Private Sub checkNodes(objParentNode As TreeNode)
        For Each n As TreeNode In objParentNode.Nodes
            n.Checked = lblAccountsList.Checked
            checkNodes(n)
        Next
    End Sub

    Private Sub frmBatchConvert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo L0
        lblTrialMode.Text = IIf(blnEval And Not blnRegistered, "Trial Mode: " & intRemainingdays & " days remaining. Register to keep converting after the trial.", "")
        tvAccounts.ImageList = il16

        Dim strMode As String = IIf(blnRegistered, "REGISTERED EDITION", "TRIAL EDITION")
        If blnEval And Not blnRegistered Then strMode = strMode & " (" & intRemainingdays & " days remaining)"
        Text = APP_TITLE & " - Simple Mode (" & Application.ProductVersion & ") " & strMode

        pAccountsInfo.Visible = (objImapConnectors.Count = 0)
        tvAccounts.Visible = (objImapConnectors.Count > 0)
        lblWarning.Text = CONST_NO_FILTER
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
        On Error GoTo L0
        Dim objLicenseInfo As New fLicense
        objLicenseInfo.ShowDialog()
        frmBatchConvert_Load(Nothing, Nothing)
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.LicenseInformation")
    End Sub

    Private Sub cmdExportAllToEml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportAllToEml.Click
        subExportAccountsToEml()
    End Sub

    ''' <summary>
    ''' Collects the checked folders of every account into colFoldersCollection, asks for the
    ''' PDF options (fSaveAsPdfImap) and runs the export (WorkMode eBatchPstToPDF) in
    ''' fProgress.
    ''' </summary>
    Private Sub subExportAccountsToEml()
        On Error GoTo L0
        If Not IsValidCall() Then Exit Sub

        colMailboxes.Clear()
        colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
        For Each parentNode As TreeNode In tvAccounts.Nodes
            Dim strMailbox As String = parentNode.Name
            colMailboxes(strMailbox) = strMailbox
            Dim colFolders As New Dictionary(Of String, String)
            ScanNodes(parentNode, colFolders)
            If colFolders.Count > 0 Then colFoldersCollection.Add(strMailbox, colFolders)
        Next
        If colFoldersCollection.Count = 0 Then
            MsgBox("You have not checked any folders in the Mailboxes", vbInformation, TOOLBARNAME)
            Exit Sub
        End If

        ' The folder options dialog of the advanced mode: destination, one PDF per e-mail or merged
        ' per folder / account, attachment handling, templates and page setup.
        Dim frmOptions As New fSaveAsPdfImap
        blnMergeFolderToOnePdf = False
        blnMergeMailboxToOnePdf = False
        If frmOptions.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        With frmOptions
            Select Case .cmbPDF.SelectedIndex
                Case 1 : blnMergeFolderToOnePdf = True
                Case 2 : blnMergeMailboxToOnePdf = True
            End Select
            If .cmbPDF.SelectedIndex = 0 Then
                intAttachmentType = objUISettings.PstAttachmentOptionsEmail
            ElseIf .cmbPDF.SelectedIndex = 1 Then
                intAttachmentType = objUISettings.PstAttachmentOptionsFolder
            Else
                intAttachmentType = objUISettings.PstAttachmentOptionsPST
            End If
            strPdfDestinationFolder = .tbDestinationFolder.Text
        End With
        objUISettings.FolderDestinationFolder = strPdfDestinationFolder
        objUISettings.SaveUICommon()

        WorkMode = eBatchMode.eBatchPstToPDF
        Me.Hide()
        frmOutlookAlert = New fProgress()
        If frmOutlookAlert.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            lblWarning.Text = "Export of Emails to PDF successfully completed on " & Now()
        End If
        Me.Show()
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.subExportAccountsToEml")
    End Sub

    Private Sub ScanNodes(ByVal objNodeMailbox As TreeNode, ByRef colFolders As Dictionary(Of String, String))
        For Each n As TreeNode In objNodeMailbox.Nodes
            If n.Checked AndAlso Not colFolders.ContainsKey(n.Name) Then colFolders.Add(n.Name, n.Name)
            If n.Nodes.Count > 0 Then ScanNodes(n, colFolders)
        Next
    End Sub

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
        tvAccounts.ImageList = il16
        For Each objConnector As cImapConnector In objImapConnectors.Values
            objConnector.ListImapFoldersToTreeview(tvAccounts)
        Next
        ShowAccounts()
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.CopyAccountsFromAdvancedMode")
    End Sub

    Private Sub frmBatchConvert_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo L0
        If Not blnCancel Then subEnd()
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.frmBatchConvert_FormClosing")
    End Sub

    Private Sub cbFilterPst_Click(sender As Object, e As EventArgs) Handles cbFilterPst.Click
        On Error GoTo L0
        Dim frmFiltersBatch As New frmFilters
        frmFiltersBatch.setCaptions()
        Dim intResult As DialogResult = frmFiltersBatch.ShowDialog()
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
            lblWarning.Text = CONST_FILTER_APPLIED
        ElseIf intResult = Windows.Forms.DialogResult.Abort Then
            RemoveFilter()
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cbFilterPst_Click")
    End Sub

    Private Sub RemoveFilter()
        lblWarning.Text = CONST_NO_FILTER
        blnFilteredApplied = False
        enFilterData = New structFilterData
    End Sub

    Private Sub cbRemoveFilter_Click(sender As Object, e As EventArgs) Handles cbRemoveFilter.Click
        RemoveFilter()
    End Sub

    Private Sub lblAddImapAccount_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblAddImapAccount.LinkClicked
        cmdAddAccounts_Click(Nothing, Nothing)
    End Sub

End Class
