''' <summary>
''' Simple mode of the M365 Email to MBOX Converter (the window Main opens by default): the user
''' adds Microsoft 365 mailboxes, checks folders, may set a filter, and exports every checked folder to one MBOX
''' file under a destination folder (WorkMode eBatchMailboxToMbox).
''' </summary>
Public Class frmBatchConvert
    Inherits System.Windows.Forms.Form

    ''' <summary>Set when switching to Advanced Mode, so FormClosing skips subEnd.</summary>
    Private blnCancel As Boolean = False

    Friend WithEvents tvAccounts As New TreeView With {.CheckBoxes = True, .HideSelection = False}
    Friend WithEvents lblAccountsList As New CheckBox With {.Text = "Mailboxes (check all)"}
    Friend WithEvents cmdAddAccounts As New Button With {.Text = "Add Mailbox"}
    Friend WithEvents cmdSaveAsMboxAccount As New Button With {.Text = "Save Checked Folders to MBOX"}
    Friend WithEvents cbFilterPst As New Button With {.Text = "Filter"}
    Friend WithEvents cbRemoveFilter As New Button With {.Text = "Remove Filter"}
    Friend WithEvents cmdAdvancedMode As New Button With {.Text = "Advanced Mode"}
    Friend WithEvents cmdHelp As New Button With {.Text = "Help"}
    Friend WithEvents lblWarning As New Label With {.AutoEllipsis = True}
    Friend WithEvents lblTrialMode As New Label With {.ForeColor = Color.DarkRed}
    Friend WithEvents cmsHelp As New ContextMenuStrip
    Friend WithEvents HelpManualToolStripMenuItem As New ToolStripMenuItem("Help Manual")
    Friend WithEvents ProductWebsiteToolStripMenuItem As New ToolStripMenuItem("Product Website")
    Friend WithEvents FAQsToolStripMenuItem As New ToolStripMenuItem("FAQs")
    Friend WithEvents CheckSupportValidityToolStripMenuItem As New ToolStripMenuItem("Check Support Validity")
    Friend WithEvents LicenseInformationToolStripMenuItem As New ToolStripMenuItem("License Information")
    Friend WithEvents BuyNowToolStripMenuItem As New ToolStripMenuItem("Buy Now")
    Friend WithEvents FBD As New FolderBrowserDialog

    Public Sub New()
        Me.ClientSize = New Size(640, 440)
        lblAccountsList.SetBounds(12, 8, 300, 22)
        tvAccounts.SetBounds(12, 32, 440, 330)
        tvAccounts.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Dim intTop As Integer = 32
        For Each objButton As Button In New Button() {cmdAddAccounts, cmdSaveAsMboxAccount, cbFilterPst, cbRemoveFilter, cmdAdvancedMode, cmdHelp}
            objButton.SetBounds(464, intTop, 164, 30) : objButton.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            intTop += 38
        Next
        lblWarning.SetBounds(12, 368, 616, 20) : lblWarning.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        lblTrialMode.SetBounds(12, 392, 616, 40) : lblTrialMode.Anchor = lblWarning.Anchor
        cmsHelp.Items.AddRange(New ToolStripItem() {HelpManualToolStripMenuItem, ProductWebsiteToolStripMenuItem, FAQsToolStripMenuItem, CheckSupportValidityToolStripMenuItem, LicenseInformationToolStripMenuItem, BuyNowToolStripMenuItem})
        Me.Controls.AddRange(New Control() {lblAccountsList, tvAccounts, cmdAddAccounts, cmdSaveAsMboxAccount, cbFilterPst, cbRemoveFilter, cmdAdvancedMode, cmdHelp, lblWarning, lblTrialMode})
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = APP_TITLE
    End Sub

    Private Sub frmBatchConvert_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     lblTrialMode.Text = IIf(blnEval And Not blnRegistered, "Trial Mode: Only 50 emails per folder are exported to MBOX. Once registered, this limit is removed.", "")
30:     Dim strMode As String = IIf(blnRegistered, LANG_REGISTERED_EDITION, LANG_FREE_EDITION)
40:     If blnEval And Not blnRegistered Then strMode = strMode & " (" & intRemainingdays & " days remaining)"
50:     Me.Text = APP_TITLE & " - Simple Mode (" & fncAppVersion() & ") " & strMode
60:     cmdSaveAsMboxAccount.Enabled = (tvAccounts.Nodes.Count > 0)
70:     lblWarning.Text = IIf(blnFilteredApplied, CONST_FILTER_APPLIED, "")
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.frmBatchConvert_Load")
    End Sub

    Private Sub cmdAddAccounts_Click(sender As Object, e As EventArgs) Handles cmdAddAccounts.Click
10:     On Error GoTo L0
20:     AddMailboxFromLogin(tvAccounts)
30:     cmdSaveAsMboxAccount.Enabled = (objMailAccountConnectors.Count > 0)
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdAddAccounts_Click")
    End Sub

    Private Sub lblAccountsList_CheckedChanged(sender As Object, e As EventArgs) Handles lblAccountsList.CheckedChanged
        For Each objNode As TreeNode In tvAccounts.Nodes
            objNode.Checked = lblAccountsList.Checked
            CheckNodes(objNode)
        Next
    End Sub

    Private Sub CheckNodes(objParent As TreeNode)
        For Each objNode As TreeNode In objParent.Nodes
            objNode.Checked = lblAccountsList.Checked
            CheckNodes(objNode)
        Next
    End Sub

    ''' <summary>
    ''' Asks for the destination folder, collects the checked folders of every mailbox and runs the
    ''' export in fProgress.
    ''' </summary>
    Private Sub cmdSaveAsMboxAccount_Click(sender As Object, e As EventArgs) Handles cmdSaveAsMboxAccount.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     If CollectCheckedFolders(tvAccounts) = 0 Then
40:         MsgBox("You have not checked any folders in the Mailboxes", MsgBoxStyle.Information, TOOLBARNAME)
50:         Exit Sub
60:     End If
70:     If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then FBD.SelectedPath = objUISettings.FolderDestinationFolder
80:     FBD.Description = "Choose a destination folder from your disk where the MBOX files would be saved."
90:     FBD.ShowNewFolderButton = True
100:    If FBD.ShowDialog() <> DialogResult.OK Then Exit Sub
110:    objUISettings.FolderDestinationFolder = FBD.SelectedPath
120:    objUISettings.SaveUICommon()
130:    strPdfDestinationFolder = FBD.SelectedPath
140:    WorkMode = eBatchMode.eBatchMailboxToMbox
150:    Me.Hide()
160:    frmOutlookAlert = New fProgress
170:    If frmOutlookAlert.ShowDialog(Me) = DialogResult.OK Then
180:        lblWarning.Text = "Export of the mailboxes to MBOX files completed on " & Now() & " in " & strPdfDestinationFolder
190:    End If
200:    Me.Show()
210:    Exit Sub
L0:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cmdSaveAsMboxAccount_Click")
    End Sub

    Private Sub cbFilterPst_Click(sender As Object, e As EventArgs) Handles cbFilterPst.Click
10:     On Error GoTo L0
20:     Select Case EditFilter(Me)
            Case DialogResult.OK
30:             lblWarning.Text = CONST_FILTER_APPLIED
40:             tvAccounts.BackColor = Color.Honeydew
50:         Case DialogResult.Abort
60:             RemoveFilter()
70:     End Select
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmBatchConvert.cbFilterPst_Click")
    End Sub

    Private Sub RemoveFilter()
        blnFilteredApplied = False
        enFilterData = New structFilterData
        lblWarning.Text = CONST_NO_FILTER
        tvAccounts.BackColor = Color.White
    End Sub

    Private Sub cbRemoveFilter_Click(sender As Object, e As EventArgs) Handles cbRemoveFilter.Click
        RemoveFilter()
    End Sub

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

    ''' <summary>Takes over the mailboxes of the advanced window.</summary>
    Public Sub CopyAccountsFromAdvancedMode(ByVal tvAccountsAdvanced As TreeView)
        CopyTreeNodes(tvAccountsAdvanced, tvAccounts)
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

    Private Sub FAQsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FAQsToolStripMenuItem.Click
        KnowledgeBaseUrl()
    End Sub

    Private Sub CheckSupportValidityToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckSupportValidityToolStripMenuItem.Click
        subCheckSupportSubscription()
    End Sub

    Private Sub BuyNowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BuyNowToolStripMenuItem.Click
        PurchaseUrl()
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
