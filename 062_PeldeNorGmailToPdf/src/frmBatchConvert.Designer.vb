<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBatchConvert
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblAccountsList = New System.Windows.Forms.CheckBox()
        Me.tvAccounts = New System.Windows.Forms.TreeView()
        Me.pAccountsInfo = New System.Windows.Forms.Panel()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblAddImapAccount = New System.Windows.Forms.LinkLabel()
        Me.cmdAddAccounts = New System.Windows.Forms.Button()
        Me.cbFilterPst = New System.Windows.Forms.Button()
        Me.cbRemoveFilter = New System.Windows.Forms.Button()
        Me.cmdExportAllToEml = New System.Windows.Forms.Button()
        Me.cmdAdvancedMode = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.lblTrialMode = New System.Windows.Forms.Label()
        Me.cmsHelp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.HelpManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicenseInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        ' Blank placeholder images under the keys the code uses.
        For Each strKey As String In New String() {"account", "folder", "folder-open", "filter", "filter_applied"}
            Me.il16.Images.Add(strKey, New System.Drawing.Bitmap(16, 16))
        Next
        Me.lblAccountsList.SetBounds(12, 10, 300, 22) : Me.lblAccountsList.Text = "Accounts (0)" : Me.lblAccountsList.Checked = True
        Me.tvAccounts.SetBounds(12, 36, 420, 330) : Me.tvAccounts.CheckBoxes = True : Me.tvAccounts.HideSelection = False
        Me.tvAccounts.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.tvAccounts.Name = "tvAccounts"
        Me.pAccountsInfo.SetBounds(12, 36, 420, 330) : Me.pAccountsInfo.BorderStyle = BorderStyle.FixedSingle
        Me.pAccountsInfo.Anchor = Me.tvAccounts.Anchor
        Me.lblInfo.SetBounds(10, 120, 398, 40) : Me.lblInfo.TextAlign = ContentAlignment.MiddleCenter
        Me.lblInfo.Text = "No Gmail account is open yet. Add an account to list its folders."
        Me.lblAddImapAccount.SetBounds(10, 165, 398, 22) : Me.lblAddImapAccount.TextAlign = ContentAlignment.MiddleCenter
        Me.lblAddImapAccount.Text = "Add Gmail Account"
        Me.pAccountsInfo.Controls.Add(Me.lblInfo)
        Me.pAccountsInfo.Controls.Add(Me.lblAddImapAccount)
        Dim intLeft As Integer = 444
        For Each objButton As Button In New Button() {Me.cmdAddAccounts, Me.cbFilterPst, Me.cbRemoveFilter, Me.cmdExportAllToEml, Me.cmdAdvancedMode, Me.cmdHelp}
            objButton.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Next
        Me.cmdAddAccounts.SetBounds(intLeft, 36, 150, 28) : Me.cmdAddAccounts.Text = "Add Gmail Account"
        Me.cbFilterPst.SetBounds(intLeft, 70, 150, 28) : Me.cbFilterPst.Text = "Filter"
        Me.cbRemoveFilter.SetBounds(intLeft, 104, 150, 28) : Me.cbRemoveFilter.Text = "Remove Filter"
        Me.cmdExportAllToEml.SetBounds(intLeft, 150, 150, 36) : Me.cmdExportAllToEml.Text = "Export to PDF" : Me.cmdExportAllToEml.Enabled = False
        Me.cmdAdvancedMode.SetBounds(intLeft, 300, 150, 28) : Me.cmdAdvancedMode.Text = "Advanced Mode"
        Me.cmdHelp.SetBounds(intLeft, 334, 150, 28) : Me.cmdHelp.Text = "Help"
        Me.lblWarning.SetBounds(12, 372, 582, 20) : Me.lblWarning.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.lblTrialMode.SetBounds(12, 394, 582, 34) : Me.lblTrialMode.ForeColor = Color.DarkRed : Me.lblTrialMode.Anchor = Me.lblWarning.Anchor
        Me.HelpManualToolStripMenuItem.Text = "Help Manual"
        Me.ProductWebsiteToolStripMenuItem.Text = "Product Website"
        Me.LicenseInformationToolStripMenuItem.Text = "License Information"
        Me.cmsHelp.Items.AddRange(New ToolStripItem() {Me.HelpManualToolStripMenuItem, Me.ProductWebsiteToolStripMenuItem, Me.LicenseInformationToolStripMenuItem})
        Me.ClientSize = New System.Drawing.Size(606, 434)
        Me.Controls.AddRange(New Control() {Me.lblAccountsList, Me.pAccountsInfo, Me.tvAccounts, Me.cmdAddAccounts, Me.cbFilterPst, Me.cbRemoveFilter, Me.cmdExportAllToEml, Me.cmdAdvancedMode, Me.cmdHelp, Me.lblWarning, Me.lblTrialMode})
        Me.Name = "frmBatchConvert"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "PeldeNor Gmail to PDF Converter"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblAccountsList As System.Windows.Forms.CheckBox
    Friend WithEvents tvAccounts As System.Windows.Forms.TreeView
    Friend WithEvents pAccountsInfo As System.Windows.Forms.Panel
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblAddImapAccount As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdAddAccounts As System.Windows.Forms.Button
    Friend WithEvents cbFilterPst As System.Windows.Forms.Button
    Friend WithEvents cbRemoveFilter As System.Windows.Forms.Button
    Friend WithEvents cmdExportAllToEml As System.Windows.Forms.Button
    Friend WithEvents cmdAdvancedMode As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents lblTrialMode As System.Windows.Forms.Label
    Friend WithEvents cmsHelp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents HelpManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductWebsiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LicenseInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents il16 As System.Windows.Forms.ImageList
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
End Class
