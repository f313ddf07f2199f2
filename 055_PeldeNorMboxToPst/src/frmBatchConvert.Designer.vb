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
        Me.cmdOpenPst = New System.Windows.Forms.Button()
        Me.il32 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdStartBatchConversionToPdf = New System.Windows.Forms.Button()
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
        Me.chkIncludeSubFolders = New System.Windows.Forms.CheckBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.cmdRemoveFolder = New System.Windows.Forms.Button()
        Me.cmsRoot = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmsHelp.SuspendLayout()
        Me.tlpFolderTop.SuspendLayout()
        Me.cmsRoot.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvAccounts
        '
        Me.tvAccounts.BackColor = System.Drawing.SystemColors.Window
        Me.tvAccounts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvAccounts.CheckBoxes = True
        Me.tvAccounts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvAccounts.HideSelection = False
        Me.tvAccounts.Location = New System.Drawing.Point(12, 152)
        Me.tvAccounts.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.tvAccounts.Name = "tvAccounts"
        Me.tvAccounts.Size = New System.Drawing.Size(530, 600)
        Me.tvAccounts.TabIndex = 9
        '
        'cmdOpenPst
        '
        Me.cmdOpenPst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenPst.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdOpenPst.ImageKey = "folder"
        Me.cmdOpenPst.ImageList = Me.il32
        Me.cmdOpenPst.Location = New System.Drawing.Point(12, 52)
        Me.cmdOpenPst.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdOpenPst.Name = "cmdOpenPst"
        Me.cmdOpenPst.Size = New System.Drawing.Size(175, 51)
        Me.cmdOpenPst.TabIndex = 1
        Me.cmdOpenPst.Text = "Add MBOX Folder"
        Me.cmdOpenPst.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOpenPst.UseVisualStyleBackColor = True
        '
        'il32
        '
        Me.il32.ImageStream = CType(resources.GetObject("il32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il32.TransparentColor = System.Drawing.Color.Transparent
        Me.il32.Images.SetKeyName(0, "help")
        Me.il32.Images.SetKeyName(1, "Advanced")
        Me.il32.Images.SetKeyName(2, "folder")
        Me.il32.Images.SetKeyName(3, "Pst-save.png")
        Me.il32.Images.SetKeyName(4, "delete-folder")
        '
        'cmdStartBatchConversionToPdf
        '
        Me.cmdStartBatchConversionToPdf.Enabled = False
        Me.cmdStartBatchConversionToPdf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStartBatchConversionToPdf.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdStartBatchConversionToPdf.ImageKey = "Pst-save.png"
        Me.cmdStartBatchConversionToPdf.ImageList = Me.il32
        Me.cmdStartBatchConversionToPdf.Location = New System.Drawing.Point(570, 320)
        Me.cmdStartBatchConversionToPdf.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdStartBatchConversionToPdf.Name = "cmdStartBatchConversionToPdf"
        Me.cmdStartBatchConversionToPdf.Size = New System.Drawing.Size(180, 51)
        Me.cmdStartBatchConversionToPdf.TabIndex = 10
        Me.cmdStartBatchConversionToPdf.Text = "Export to PST >>"
        Me.cmdStartBatchConversionToPdf.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdStartBatchConversionToPdf.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(548, 259)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(225, 61)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Perform batch conversion of MBOX files to PST"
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
        Me.lblAccountsList.Size = New System.Drawing.Size(259, 22)
        Me.lblAccountsList.TabIndex = 6
        Me.lblAccountsList.Text = "Check All"
        Me.lblAccountsList.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdHelp.ImageKey = "help"
        Me.cmdHelp.ImageList = Me.il32
        Me.cmdHelp.Location = New System.Drawing.Point(570, 52)
        Me.cmdHelp.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(180, 51)
        Me.cmdHelp.TabIndex = 5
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
        Me.Label1.Size = New System.Drawing.Size(276, 29)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "MBOX to PST Converter"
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
        Me.il16.Images.SetKeyName(0, "folder")
        Me.il16.Images.SetKeyName(1, "folder-home")
        Me.il16.Images.SetKeyName(2, "folder-open")
        Me.il16.Images.SetKeyName(3, "mbox")
        '
        'cmdAdvancedMode
        '
        Me.cmdAdvancedMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdvancedMode.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAdvancedMode.ImageKey = "advanced"
        Me.cmdAdvancedMode.ImageList = Me.il32
        Me.cmdAdvancedMode.Location = New System.Drawing.Point(370, 52)
        Me.cmdAdvancedMode.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdAdvancedMode.Name = "cmdAdvancedMode"
        Me.cmdAdvancedMode.Size = New System.Drawing.Size(172, 51)
        Me.cmdAdvancedMode.TabIndex = 3
        Me.cmdAdvancedMode.Text = "Advanced Mode"
        Me.cmdAdvancedMode.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAdvancedMode.UseVisualStyleBackColor = True
        '
        'tlpFolderTop
        '
        Me.tlpFolderTop.ColumnCount = 2
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpFolderTop.Controls.Add(Me.chkIncludeSubFolders, 0, 0)
        Me.tlpFolderTop.Controls.Add(Me.lblAccountsList, 0, 0)
        Me.tlpFolderTop.Location = New System.Drawing.Point(12, 120)
        Me.tlpFolderTop.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tlpFolderTop.Name = "tlpFolderTop"
        Me.tlpFolderTop.RowCount = 1
        Me.tlpFolderTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.Size = New System.Drawing.Size(530, 28)
        Me.tlpFolderTop.TabIndex = 20
        '
        'chkIncludeSubFolders
        '
        Me.chkIncludeSubFolders.AutoSize = True
        Me.chkIncludeSubFolders.Checked = True
        Me.chkIncludeSubFolders.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeSubFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkIncludeSubFolders.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeSubFolders.Location = New System.Drawing.Point(271, 3)
        Me.chkIncludeSubFolders.Margin = New System.Windows.Forms.Padding(6, 3, 3, 1)
        Me.chkIncludeSubFolders.Name = "chkIncludeSubFolders"
        Me.chkIncludeSubFolders.Size = New System.Drawing.Size(256, 24)
        Me.chkIncludeSubFolders.TabIndex = 11
        Me.chkIncludeSubFolders.Text = "Include sub-folders"
        Me.chkIncludeSubFolders.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Green
        Me.lblWarning.Location = New System.Drawing.Point(570, 123)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(180, 110)
        Me.lblWarning.TabIndex = 20
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        Me.OFD.Multiselect = True
        '
        'cmdRemoveFolder
        '
        Me.cmdRemoveFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdRemoveFolder.ImageKey = "delete-folder"
        Me.cmdRemoveFolder.ImageList = Me.il32
        Me.cmdRemoveFolder.Location = New System.Drawing.Point(193, 52)
        Me.cmdRemoveFolder.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdRemoveFolder.Name = "cmdRemoveFolder"
        Me.cmdRemoveFolder.Size = New System.Drawing.Size(171, 51)
        Me.cmdRemoveFolder.TabIndex = 21
        Me.cmdRemoveFolder.Text = "Remove MBOX Folder"
        Me.cmdRemoveFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdRemoveFolder.UseVisualStyleBackColor = True
        '
        'cmsRoot
        '
        Me.cmsRoot.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.ToolStripMenuItem4})
        Me.cmsRoot.Name = "cmsFolderSsave"
        Me.cmsRoot.Size = New System.Drawing.Size(138, 48)
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Image = CType(resources.GetObject("ToolStripMenuItem3.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(137, 22)
        Me.ToolStripMenuItem3.Text = "New PST"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Image = CType(resources.GetObject("ToolStripMenuItem4.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(137, 22)
        Me.ToolStripMenuItem4.Text = "Existing PST"
        '
        'frmBatchConvert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(784, 761)
        Me.Controls.Add(Me.cmdRemoveFolder)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.tlpFolderTop)
        Me.Controls.Add(Me.cmdAdvancedMode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdStartBatchConversionToPdf)
        Me.Controls.Add(Me.cmdOpenPst)
        Me.Controls.Add(Me.tvAccounts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBatchConvert"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PeldeNor MBOX to PST Converter"
        Me.cmsHelp.ResumeLayout(False)
        Me.tlpFolderTop.ResumeLayout(False)
        Me.tlpFolderTop.PerformLayout()
        Me.cmsRoot.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tvAccounts As System.Windows.Forms.TreeView
    Friend WithEvents cmdOpenPst As System.Windows.Forms.Button
    Friend WithEvents cmdStartBatchConversionToPdf As System.Windows.Forms.Button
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
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdRemoveFolder As System.Windows.Forms.Button
    Friend WithEvents cmsRoot As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkIncludeSubFolders As System.Windows.Forms.CheckBox
End Class
