<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fMain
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
        Me.tvAccounts = New TreeView() : Me.lvEmails = New ListView()
        Me.chSubject = New ColumnHeader() : Me.chFrom = New ColumnHeader() : Me.chTo = New ColumnHeader()
        Me.chReceived = New ColumnHeader() : Me.chSize = New ColumnHeader()
        Me.lblActiveFolder = New Label() : Me.lblFound = New Label() : Me.lblWarning = New Label() : Me.tbPages = New TextBox()
        Me.cbFirst = New Button() : Me.cbPrevious = New Button() : Me.cbNext = New Button() : Me.cbLast = New Button()
        Me.cmdAddAccount = New Button() : Me.cmdFilter = New Button() : Me.cmdRemoveFilter = New Button()
        Me.cmdSaveFolders = New Button() : Me.cmdSaveEmails = New Button() : Me.cmdSaveEmail = New Button()
        Me.cmdSimpleMode = New Button() : Me.cmdHelp = New Button()
        Me.cmsHelp = New ContextMenuStrip(Me.components)
        Me.HelpManualToolStripMenuItem = New ToolStripMenuItem("Help Manual")
        Me.ProductWebsiteToolStripMenuItem = New ToolStripMenuItem("Product Website")
        Me.LicenseInformationToolStripMenuItem = New ToolStripMenuItem("License Information")
        Me.FBD = New FolderBrowserDialog() : Me.SFD = New SaveFileDialog()
        Me.SuspendLayout()
        Dim intTop As Integer = 8, intLeft As Integer = 8
        For Each objButton As Button In New Button() {Me.cmdAddAccount, Me.cmdFilter, Me.cmdRemoveFilter, Me.cmdSaveFolders, Me.cmdSaveEmails, Me.cmdSaveEmail, Me.cmdSimpleMode, Me.cmdHelp}
            objButton.SetBounds(intLeft, intTop, 112, 28) : intLeft += 116
        Next
        Me.cmdAddAccount.Text = "Add Account" : Me.cmdFilter.Text = "Filter" : Me.cmdRemoveFilter.Text = "Remove Filter"
        Me.cmdSaveFolders.Text = "Folders to EML" : Me.cmdSaveEmails.Text = "Emails to EML" : Me.cmdSaveEmail.Text = "Save Email As"
        Me.cmdSimpleMode.Text = "Simple Mode" : Me.cmdHelp.Text = "Help"
        Me.tvAccounts.SetBounds(8, 44, 260, 470) : Me.tvAccounts.CheckBoxes = True : Me.tvAccounts.HideSelection = False
        Me.tvAccounts.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        Me.lblActiveFolder.SetBounds(276, 44, 500, 20) : Me.lblActiveFolder.Text = "Active Folder:"
        Me.lblFound.SetBounds(780, 44, 150, 20)
        Me.lvEmails.SetBounds(276, 66, 654, 414) : Me.lvEmails.View = View.Details : Me.lvEmails.CheckBoxes = True
        Me.lvEmails.FullRowSelect = True : Me.lvEmails.HideSelection = False
        Me.lvEmails.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.chSubject.Text = "Subject" : Me.chFrom.Text = "From" : Me.chTo.Text = "Message ID" : Me.chReceived.Text = "Received" : Me.chSize.Text = "Size"
        Me.lvEmails.Columns.AddRange(New ColumnHeader() {Me.chSubject, Me.chFrom, Me.chTo, Me.chReceived, Me.chSize})
        intLeft = 276
        For Each objButton As Button In New Button() {Me.cbFirst, Me.cbPrevious, Me.cbNext, Me.cbLast}
            objButton.SetBounds(intLeft, 486, 40, 26) : objButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left : intLeft += 44
        Next
        Me.cbFirst.Text = "|<" : Me.cbPrevious.Text = "<" : Me.cbNext.Text = ">" : Me.cbLast.Text = ">|"
        Me.tbPages.SetBounds(456, 488, 160, 22) : Me.tbPages.ReadOnly = True : Me.tbPages.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.lblWarning.SetBounds(8, 520, 922, 20) : Me.lblWarning.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.cmsHelp.Items.AddRange(New ToolStripItem() {Me.HelpManualToolStripMenuItem, Me.ProductWebsiteToolStripMenuItem, Me.LicenseInformationToolStripMenuItem})
        Me.ClientSize = New System.Drawing.Size(940, 546)
        Me.Controls.AddRange(New Control() {Me.cmdAddAccount, Me.cmdFilter, Me.cmdRemoveFilter, Me.cmdSaveFolders, Me.cmdSaveEmails, Me.cmdSaveEmail, Me.cmdSimpleMode, Me.cmdHelp,
                                            Me.tvAccounts, Me.lblActiveFolder, Me.lblFound, Me.lvEmails, Me.cbFirst, Me.cbPrevious, Me.cbNext, Me.cbLast, Me.tbPages, Me.lblWarning})
        Me.Name = "fMain"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "PeldeNor IMAP to EML Converter"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents tvAccounts As TreeView
    Friend WithEvents lvEmails As ListView
    Friend WithEvents chSubject As ColumnHeader
    Friend WithEvents chFrom As ColumnHeader
    Friend WithEvents chTo As ColumnHeader
    Friend WithEvents chReceived As ColumnHeader
    Friend WithEvents chSize As ColumnHeader
    Friend WithEvents lblActiveFolder As Label
    Friend WithEvents lblFound As Label
    Friend WithEvents lblWarning As Label
    Friend WithEvents tbPages As TextBox
    Friend WithEvents cbFirst As Button
    Friend WithEvents cbPrevious As Button
    Friend WithEvents cbNext As Button
    Friend WithEvents cbLast As Button
    Friend WithEvents cmdAddAccount As Button
    Friend WithEvents cmdFilter As Button
    Friend WithEvents cmdRemoveFilter As Button
    Friend WithEvents cmdSaveFolders As Button
    Friend WithEvents cmdSaveEmails As Button
    Friend WithEvents cmdSaveEmail As Button
    Friend WithEvents cmdSimpleMode As Button
    Friend WithEvents cmdHelp As Button
    Friend WithEvents cmsHelp As ContextMenuStrip
    Friend WithEvents HelpManualToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProductWebsiteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LicenseInformationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FBD As FolderBrowserDialog
    Friend WithEvents SFD As SaveFileDialog
End Class
