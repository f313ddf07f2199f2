<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchConvert
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBatchConvert))
        Me.tvAccounts = New System.Windows.Forms.TreeView()
        Me.cmsTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportFolderToNewPSTFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdAddAccounts = New System.Windows.Forms.Button()
        Me.il32 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdExportAllToPst = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblAccountsList = New System.Windows.Forms.CheckBox()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmsHelp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.HelpManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdAdvancedMode = New System.Windows.Forms.Button()
        Me.tlpFolderTop = New System.Windows.Forms.TableLayoutPanel()
        Me.cbRemoveFilter = New System.Windows.Forms.Button()
        Me.cbFilterPst = New System.Windows.Forms.Button()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pAccountsInfo = New System.Windows.Forms.Panel()
        Me.tlpAcountsInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAddImapAccount = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTrialMode = New System.Windows.Forms.Label()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.cmsTree.SuspendLayout()
        Me.cmsHelp.SuspendLayout()
        Me.tlpFolderTop.SuspendLayout()
        Me.pAccountsInfo.SuspendLayout()
        Me.tlpAcountsInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvAccounts
        '
        Me.tvAccounts.BackColor = System.Drawing.SystemColors.Window
        Me.tvAccounts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvAccounts.CheckBoxes = True
        Me.tvAccounts.ContextMenuStrip = Me.cmsTree
        Me.tvAccounts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvAccounts.HideSelection = False
        Me.tvAccounts.Location = New System.Drawing.Point(12, 152)
        Me.tvAccounts.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.tvAccounts.Name = "tvAccounts"
        Me.tvAccounts.Size = New System.Drawing.Size(530, 600)
        Me.tvAccounts.TabIndex = 5
        '
        'cmsTree
        '
        Me.cmsTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportFolderToNewPSTFileToolStripMenuItem, Me.ToolStripMenuItem3})
        Me.cmsTree.Name = "cmsEmails"
        Me.cmsTree.Size = New System.Drawing.Size(245, 48)
        '
        'ExportFolderToNewPSTFileToolStripMenuItem
        '
        Me.ExportFolderToNewPSTFileToolStripMenuItem.Image = CType(resources.GetObject("ExportFolderToNewPSTFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportFolderToNewPSTFileToolStripMenuItem.Name = "ExportFolderToNewPSTFileToolStripMenuItem"
        Me.ExportFolderToNewPSTFileToolStripMenuItem.Size = New System.Drawing.Size(244, 22)
        Me.ExportFolderToNewPSTFileToolStripMenuItem.Text = "Export Folder to New PST File"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Image = CType(resources.GetObject("ToolStripMenuItem3.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(244, 22)
        Me.ToolStripMenuItem3.Text = "Export Folder to Existing PST File"
        '
        'cmdAddAccounts
        '
        Me.cmdAddAccounts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddAccounts.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAddAccounts.ImageKey = "account"
        Me.cmdAddAccounts.ImageList = Me.il32
        Me.cmdAddAccounts.Location = New System.Drawing.Point(12, 52)
        Me.cmdAddAccounts.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdAddAccounts.Name = "cmdAddAccounts"
        Me.cmdAddAccounts.Size = New System.Drawing.Size(165, 51)
        Me.cmdAddAccounts.TabIndex = 1
        Me.cmdAddAccounts.Text = "New Gmail Login"
        Me.cmdAddAccounts.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddAccounts.UseVisualStyleBackColor = True
        '
        'il32
        '
        Me.il32.ImageStream = CType(resources.GetObject("il32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il32.TransparentColor = System.Drawing.Color.Transparent
        Me.il32.Images.SetKeyName(0, "settings")
        Me.il32.Images.SetKeyName(1, "help")
        Me.il32.Images.SetKeyName(2, "Advanced")
        Me.il32.Images.SetKeyName(3, "account")
        Me.il32.Images.SetKeyName(4, "Pst")
        '
        'cmdExportAllToPst
        '
        Me.cmdExportAllToPst.Enabled = False
        Me.cmdExportAllToPst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExportAllToPst.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdExportAllToPst.ImageKey = "Pst"
        Me.cmdExportAllToPst.ImageList = Me.il32
        Me.cmdExportAllToPst.Location = New System.Drawing.Point(579, 320)
        Me.cmdExportAllToPst.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdExportAllToPst.Name = "cmdExportAllToPst"
        Me.cmdExportAllToPst.Size = New System.Drawing.Size(171, 51)
        Me.cmdExportAllToPst.TabIndex = 8
        Me.cmdExportAllToPst.Text = "Export to new PST >>"
        Me.cmdExportAllToPst.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExportAllToPst.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(567, 259)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(195, 52)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Perform batch conversion of emails to PST"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAccountsList
        '
        Me.lblAccountsList.AutoSize = True
        Me.lblAccountsList.Checked = True
        Me.lblAccountsList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lblAccountsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAccountsList.Location = New System.Drawing.Point(3, 3)
        Me.lblAccountsList.Name = "lblAccountsList"
        Me.lblAccountsList.Size = New System.Drawing.Size(460, 22)
        Me.lblAccountsList.TabIndex = 0
        Me.lblAccountsList.Text = "Check All"
        Me.lblAccountsList.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdHelp.ImageKey = "help"
        Me.cmdHelp.ImageList = Me.il32
        Me.cmdHelp.Location = New System.Drawing.Point(371, 52)
        Me.cmdHelp.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(171, 51)
        Me.cmdHelp.TabIndex = 3
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(267, 29)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Gmail to PST Converter"
        '
        'cmsHelp
        '
        Me.cmsHelp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpManualToolStripMenuItem, Me.ProductWebsiteToolStripMenuItem, Me.ToolStripMenuItem1, Me.LicenseInformationToolStripMenuItem, Me.ToolStripMenuItem2, Me.AboutToolStripMenuItem})
        Me.cmsHelp.Name = "cmsHelp"
        Me.cmsHelp.Size = New System.Drawing.Size(180, 104)
        '
        'HelpManualToolStripMenuItem
        '
        Me.HelpManualToolStripMenuItem.Name = "HelpManualToolStripMenuItem"
        Me.HelpManualToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.HelpManualToolStripMenuItem.Text = "Help Manual"
        '
        'ProductWebsiteToolStripMenuItem
        '
        Me.ProductWebsiteToolStripMenuItem.Name = "ProductWebsiteToolStripMenuItem"
        Me.ProductWebsiteToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ProductWebsiteToolStripMenuItem.Text = "Product Website"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(176, 6)
        '
        'LicenseInformationToolStripMenuItem
        '
        Me.LicenseInformationToolStripMenuItem.Name = "LicenseInformationToolStripMenuItem"
        Me.LicenseInformationToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.LicenseInformationToolStripMenuItem.Text = "License Information"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(176, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "filter_applied")
        Me.il16.Images.SetKeyName(1, "filter")
        Me.il16.Images.SetKeyName(2, "filter_remove")
        Me.il16.Images.SetKeyName(3, "account")
        Me.il16.Images.SetKeyName(4, "folder")
        Me.il16.Images.SetKeyName(5, "folder-open")
        '
        'cmdAdvancedMode
        '
        Me.cmdAdvancedMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdvancedMode.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAdvancedMode.ImageKey = "advanced"
        Me.cmdAdvancedMode.ImageList = Me.il32
        Me.cmdAdvancedMode.Location = New System.Drawing.Point(183, 52)
        Me.cmdAdvancedMode.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdAdvancedMode.Name = "cmdAdvancedMode"
        Me.cmdAdvancedMode.Size = New System.Drawing.Size(182, 51)
        Me.cmdAdvancedMode.TabIndex = 2
        Me.cmdAdvancedMode.Text = "Advanced Mode"
        Me.cmdAdvancedMode.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAdvancedMode.UseVisualStyleBackColor = True
        '
        'tlpFolderTop
        '
        Me.tlpFolderTop.ColumnCount = 4
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFolderTop.Controls.Add(Me.cbRemoveFilter, 2, 0)
        Me.tlpFolderTop.Controls.Add(Me.cbFilterPst, 1, 0)
        Me.tlpFolderTop.Controls.Add(Me.lblAccountsList, 0, 0)
        Me.tlpFolderTop.Location = New System.Drawing.Point(12, 120)
        Me.tlpFolderTop.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tlpFolderTop.Name = "tlpFolderTop"
        Me.tlpFolderTop.RowCount = 1
        Me.tlpFolderTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.Size = New System.Drawing.Size(530, 28)
        Me.tlpFolderTop.TabIndex = 4
        '
        'cbRemoveFilter
        '
        Me.cbRemoveFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbRemoveFilter.ImageKey = "filter_remove"
        Me.cbRemoveFilter.ImageList = Me.il16
        Me.cbRemoveFilter.Location = New System.Drawing.Point(498, 0)
        Me.cbRemoveFilter.Margin = New System.Windows.Forms.Padding(0)
        Me.cbRemoveFilter.Name = "cbRemoveFilter"
        Me.cbRemoveFilter.Size = New System.Drawing.Size(32, 28)
        Me.cbRemoveFilter.TabIndex = 2
        Me.cbRemoveFilter.UseVisualStyleBackColor = True
        '
        'cbFilterPst
        '
        Me.cbFilterPst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbFilterPst.ImageKey = "filter"
        Me.cbFilterPst.ImageList = Me.il16
        Me.cbFilterPst.Location = New System.Drawing.Point(466, 0)
        Me.cbFilterPst.Margin = New System.Windows.Forms.Padding(0)
        Me.cbFilterPst.Name = "cbFilterPst"
        Me.cbFilterPst.Size = New System.Drawing.Size(32, 28)
        Me.cbFilterPst.TabIndex = 1
        Me.cbFilterPst.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Green
        Me.lblWarning.Location = New System.Drawing.Point(567, 152)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(192, 91)
        Me.lblWarning.TabIndex = 6
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(554, 673)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(218, 79)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Tip: Right-click a folder from the tree view to export only emails of that folder" & _
    " to PST file"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pAccountsInfo
        '
        Me.pAccountsInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pAccountsInfo.Controls.Add(Me.tlpAcountsInfo)
        Me.pAccountsInfo.Location = New System.Drawing.Point(12, 782)
        Me.pAccountsInfo.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.pAccountsInfo.Name = "pAccountsInfo"
        Me.pAccountsInfo.Size = New System.Drawing.Size(215, 122)
        Me.pAccountsInfo.TabIndex = 11
        '
        'tlpAcountsInfo
        '
        Me.tlpAcountsInfo.ColumnCount = 1
        Me.tlpAcountsInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAcountsInfo.Controls.Add(Me.lblAddImapAccount, 0, 0)
        Me.tlpAcountsInfo.Controls.Add(Me.Label2, 0, 1)
        Me.tlpAcountsInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAcountsInfo.Location = New System.Drawing.Point(0, 0)
        Me.tlpAcountsInfo.Name = "tlpAcountsInfo"
        Me.tlpAcountsInfo.RowCount = 2
        Me.tlpAcountsInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpAcountsInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAcountsInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpAcountsInfo.Size = New System.Drawing.Size(213, 120)
        Me.tlpAcountsInfo.TabIndex = 0
        '
        'lblAddImapAccount
        '
        Me.lblAddImapAccount.AutoSize = True
        Me.lblAddImapAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAddImapAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblAddImapAccount.Location = New System.Drawing.Point(3, 0)
        Me.lblAddImapAccount.Name = "lblAddImapAccount"
        Me.lblAddImapAccount.Size = New System.Drawing.Size(207, 40)
        Me.lblAddImapAccount.TabIndex = 0
        Me.lblAddImapAccount.TabStop = True
        Me.lblAddImapAccount.Text = "New Gmail Login"
        Me.lblAddImapAccount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(207, 80)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "To start, add your Gmail account to display all the folders. You can add multiple" & _
    " Gmail accounts.m"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTrialMode
        '
        Me.lblTrialMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblTrialMode.ForeColor = System.Drawing.Color.Green
        Me.lblTrialMode.Location = New System.Drawing.Point(561, 540)
        Me.lblTrialMode.Name = "lblTrialMode"
        Me.lblTrialMode.Size = New System.Drawing.Size(211, 102)
        Me.lblTrialMode.TabIndex = 9
        Me.lblTrialMode.Text = "Trial Mode: Only 500 emails per folder are supported for export to PST. Once regi" & _
    "stered, this limit is removed."
        Me.lblTrialMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        Me.OFD.Multiselect = True
        '
        'frmBatchConvert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(784, 764)
        Me.Controls.Add(Me.lblTrialMode)
        Me.Controls.Add(Me.pAccountsInfo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.tlpFolderTop)
        Me.Controls.Add(Me.cmdAdvancedMode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdExportAllToPst)
        Me.Controls.Add(Me.cmdAddAccounts)
        Me.Controls.Add(Me.tvAccounts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBatchConvert"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PeldeNor Gmail to PST Converter"
        Me.cmsTree.ResumeLayout(False)
        Me.cmsHelp.ResumeLayout(False)
        Me.tlpFolderTop.ResumeLayout(False)
        Me.tlpFolderTop.PerformLayout()
        Me.pAccountsInfo.ResumeLayout(False)
        Me.tlpAcountsInfo.ResumeLayout(False)
        Me.tlpAcountsInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tvAccounts As System.Windows.Forms.TreeView
    Friend WithEvents cmdAddAccounts As System.Windows.Forms.Button
    Friend WithEvents cmdExportAllToPst As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents il32 As System.Windows.Forms.ImageList
    Friend WithEvents lblAccountsList As System.Windows.Forms.CheckBox
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmsHelp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents HelpManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductWebsiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LicenseInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents il16 As System.Windows.Forms.ImageList
    Friend WithEvents cmdAdvancedMode As System.Windows.Forms.Button
    Friend WithEvents tlpFolderTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cbRemoveFilter As System.Windows.Forms.Button
    Friend WithEvents cbFilterPst As System.Windows.Forms.Button
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pAccountsInfo As System.Windows.Forms.Panel
    Friend WithEvents tlpAcountsInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblAddImapAccount As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmsTree As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblTrialMode As System.Windows.Forms.Label
    Friend WithEvents SFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ExportFolderToNewPSTFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
