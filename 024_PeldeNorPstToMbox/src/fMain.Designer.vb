''' <summary>
''' Advanced mode of PST to MBOX Converter (written for this product after 070's and 057's fMain):
''' the PST folder tree, the messages of the chosen folder and the MBOX exports.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fMain
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.cmdOpen = New System.Windows.Forms.ToolStripButton("Open PST")
        Me.cmdClosePst = New System.Windows.Forms.ToolStripButton("Close PST")
        Me.cmdSaveAsMboxFolders = New System.Windows.Forms.ToolStripButton("Checked folders to MBOX")
        Me.cmdSaveAsMboxFolder = New System.Windows.Forms.ToolStripButton("Folder to MBOX")
        Me.cmdSaveAsMboxEmails = New System.Windows.Forms.ToolStripButton("Selected emails to existing MBOX")
        Me.cmdFilter = New System.Windows.Forms.ToolStripButton("Filter")
        Me.cmdSettings = New System.Windows.Forms.ToolStripButton("Settings")
        Me.cmdSimpleMode = New System.Windows.Forms.ToolStripButton("Simple mode")
        Me.cmdHelp = New System.Windows.Forms.ToolStripDropDownButton("Help")
        Me.HelpManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Help manual")
        Me.ProductWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Product website")
        Me.LicenseInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("License information")
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("About")
        Me.scMain = New System.Windows.Forms.SplitContainer()
        Me.lblFoldersList = New System.Windows.Forms.CheckBox()
        Me.tvAccounts = New System.Windows.Forms.TreeView()
        Me.lvEmails = New System.Windows.Forms.ListView()
        Me.ssMain = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.scMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scMain.Panel1.SuspendLayout()
        Me.scMain.Panel2.SuspendLayout()
        Me.scMain.SuspendLayout()
        Me.SuspendLayout()
        Me.cmdHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpManualToolStripMenuItem, Me.ProductWebsiteToolStripMenuItem, Me.LicenseInformationToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOpen, Me.cmdClosePst, New System.Windows.Forms.ToolStripSeparator(), Me.cmdSaveAsMboxFolders, Me.cmdSaveAsMboxFolder, Me.cmdSaveAsMboxEmails, New System.Windows.Forms.ToolStripSeparator(), Me.cmdFilter, Me.cmdSettings, Me.cmdSimpleMode, Me.cmdHelp})
        Me.tsMain.Name = "tsMain"
        Me.lblFoldersList.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFoldersList.Name = "lblFoldersList"
        Me.lblFoldersList.Text = "PST files (0)"
        Me.tvAccounts.CheckBoxes = True
        Me.tvAccounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvAccounts.HideSelection = False
        Me.tvAccounts.Name = "tvAccounts"
        Me.lvEmails.CheckBoxes = True
        Me.lvEmails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvEmails.FullRowSelect = True
        Me.lvEmails.HideSelection = False
        Me.lvEmails.Name = "lvEmails"
        Me.lvEmails.View = System.Windows.Forms.View.Details
        Me.lvEmails.Columns.Add("Subject", 280)
        Me.lvEmails.Columns.Add("From", 160)
        Me.lvEmails.Columns.Add("Received", 140)
        Me.lvEmails.Columns.Add("Size", 70)
        Me.scMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scMain.Name = "scMain"
        Me.scMain.Panel1.Controls.Add(Me.tvAccounts)
        Me.scMain.Panel1.Controls.Add(Me.lblFoldersList)
        Me.scMain.Panel2.Controls.Add(Me.lvEmails)
        Me.scMain.SplitterDistance = 260
        Me.ssMain.Items.Add(Me.lblStatus)
        Me.ssMain.Name = "ssMain"
        Me.OFD.Filter = "PST File (*.pst)|*.pst"
        Me.OFD.Multiselect = True
        Me.SFD.Filter = EXPORT_MAIL_FILE & "|*.mbox"
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(980, 620)
        Me.Controls.Add(Me.scMain)
        Me.Controls.Add(Me.ssMain)
        Me.Controls.Add(Me.tsMain)
        Me.Name = "fMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = APP_TITLE
        Me.scMain.Panel1.ResumeLayout(False)
        Me.scMain.Panel2.ResumeLayout(False)
        CType(Me.scMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdClosePst As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdSaveAsMboxFolders As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdSaveAsMboxFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdSaveAsMboxEmails As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdSimpleMode As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdHelp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents HelpManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductWebsiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LicenseInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents scMain As System.Windows.Forms.SplitContainer
    Friend WithEvents lblFoldersList As System.Windows.Forms.CheckBox
    Friend WithEvents tvAccounts As System.Windows.Forms.TreeView
    Friend WithEvents lvEmails As System.Windows.Forms.ListView
    Friend WithEvents ssMain As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
End Class
