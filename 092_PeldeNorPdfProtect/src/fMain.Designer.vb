<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMain))
        Me.lvFiles = New System.Windows.Forms.ListView()
        Me.ilFiles = New System.Windows.Forms.ImageList(Me.components)
        Me.sbBar = New System.Windows.Forms.StatusStrip()
        Me.lblFilter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPSTsOpened = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblLoadingFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pbLoadingFolder = New System.Windows.Forms.ToolStripProgressBar()
        Me.cbCancelLoading = New System.Windows.Forms.ToolStripSplitButton()
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdAddFiles = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdAddFolders = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdClearList = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdCombineToOnePdf = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdHelp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.HelpManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FAQsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckSupportValidityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlpFolder = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFolderTop = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFolderName = New System.Windows.Forms.CheckBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.sbBar.SuspendLayout()
        Me.tb.SuspendLayout()
        Me.tlpFolder.SuspendLayout()
        Me.tlpFolderTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvFiles
        '
        Me.lvFiles.AllowColumnReorder = True
        Me.lvFiles.AllowDrop = True
        Me.lvFiles.CheckBoxes = True
        Me.lvFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvFiles.FullRowSelect = True
        Me.lvFiles.Location = New System.Drawing.Point(0, 30)
        Me.lvFiles.Margin = New System.Windows.Forms.Padding(0, 2, 3, 0)
        Me.lvFiles.Name = "lvFiles"
        Me.lvFiles.Size = New System.Drawing.Size(872, 521)
        Me.lvFiles.SmallImageList = Me.ilFiles
        Me.lvFiles.TabIndex = 1
        Me.lvFiles.UseCompatibleStateImageBehavior = False
        Me.lvFiles.View = System.Windows.Forms.View.Details
        '
        'ilFiles
        '
        Me.ilFiles.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilFiles.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilFiles.TransparentColor = System.Drawing.Color.Transparent
        '
        'sbBar
        '
        Me.sbBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFilter, Me.lblPSTsOpened, Me.lblVersion, Me.lblLoadingFolder, Me.pbLoadingFolder, Me.cbCancelLoading})
        Me.sbBar.Location = New System.Drawing.Point(0, 605)
        Me.sbBar.Name = "sbBar"
        Me.sbBar.Size = New System.Drawing.Size(875, 22)
        Me.sbBar.TabIndex = 2
        Me.sbBar.Text = "StatusStrip1"
        '
        'lblFilter
        '
        Me.lblFilter.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(0, 17)
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPSTsOpened
        '
        Me.lblPSTsOpened.AutoSize = False
        Me.lblPSTsOpened.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lblPSTsOpened.Name = "lblPSTsOpened"
        Me.lblPSTsOpened.Size = New System.Drawing.Size(200, 17)
        Me.lblPSTsOpened.Text = "Files in Queue List : None"
        Me.lblPSTsOpened.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = False
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(150, 17)
        Me.lblVersion.Text = "FREE VERSION"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLoadingFolder
        '
        Me.lblLoadingFolder.Name = "lblLoadingFolder"
        Me.lblLoadingFolder.Size = New System.Drawing.Size(117, 17)
        Me.lblLoadingFolder.Text = "Please wait... loading"
        Me.lblLoadingFolder.Visible = False
        '
        'pbLoadingFolder
        '
        Me.pbLoadingFolder.AutoSize = False
        Me.pbLoadingFolder.Name = "pbLoadingFolder"
        Me.pbLoadingFolder.Size = New System.Drawing.Size(250, 16)
        Me.pbLoadingFolder.Visible = False
        '
        'cbCancelLoading
        '
        Me.cbCancelLoading.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cbCancelLoading.Image = CType(resources.GetObject("cbCancelLoading.Image"), System.Drawing.Image)
        Me.cbCancelLoading.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cbCancelLoading.Name = "cbCancelLoading"
        Me.cbCancelLoading.Size = New System.Drawing.Size(59, 20)
        Me.cbCancelLoading.Text = "Cancel"
        Me.cbCancelLoading.Visible = False
        '
        'tb
        '
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdAddFiles, Me.ToolStripSeparator1, Me.cmdAddFolders, Me.ToolStripSeparator2, Me.cmdClearList, Me.ToolStripSeparator8, Me.cmdDelete, Me.ToolStripSeparator3, Me.cmdCombineToOnePdf, Me.ToolStripSeparator7, Me.cmdHelp})
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(875, 54)
        Me.tb.TabIndex = 0
        Me.tb.Text = "ToolStrip1"
        '
        'cmdAddFiles
        '
        Me.cmdAddFiles.Image = CType(resources.GetObject("cmdAddFiles.Image"), System.Drawing.Image)
        Me.cmdAddFiles.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdAddFiles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAddFiles.Name = "cmdAddFiles"
        Me.cmdAddFiles.Size = New System.Drawing.Size(57, 51)
        Me.cmdAddFiles.Text = "Add files"
        Me.cmdAddFiles.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdAddFiles.ToolTipText = " Add files or documents to the queue list from your local or network drives"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 54)
        '
        'cmdAddFolders
        '
        Me.cmdAddFolders.Image = CType(resources.GetObject("cmdAddFolders.Image"), System.Drawing.Image)
        Me.cmdAddFolders.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdAddFolders.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAddFolders.Name = "cmdAddFolders"
        Me.cmdAddFolders.Size = New System.Drawing.Size(69, 51)
        Me.cmdAddFolders.Text = "Add Folder"
        Me.cmdAddFolders.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdAddFolders.ToolTipText = "Add a folder containing files and documents to the queue list below from your lo" & _
    "cal or network drives"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 54)
        '
        'cmdClearList
        '
        Me.cmdClearList.Image = CType(resources.GetObject("cmdClearList.Image"), System.Drawing.Image)
        Me.cmdClearList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClearList.Name = "cmdClearList"
        Me.cmdClearList.Size = New System.Drawing.Size(59, 51)
        Me.cmdClearList.Text = "Clear List"
        Me.cmdClearList.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdClearList.ToolTipText = "Clear all the files from the queue list to start with a new list"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 54)
        '
        'cmdDelete
        '
        Me.cmdDelete.Image = CType(resources.GetObject("cmdDelete.Image"), System.Drawing.Image)
        Me.cmdDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(54, 51)
        Me.cmdDelete.Text = "Remove"
        Me.cmdDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdDelete.ToolTipText = "Remove the selected files from the queue list"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 54)
        '
        'cmdCombineToOnePdf
        '
        Me.cmdCombineToOnePdf.Image = CType(resources.GetObject("cmdCombineToOnePdf.Image"), System.Drawing.Image)
        Me.cmdCombineToOnePdf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCombineToOnePdf.Name = "cmdCombineToOnePdf"
        Me.cmdCombineToOnePdf.Size = New System.Drawing.Size(102, 51)
        Me.cmdCombineToOnePdf.Text = "Reprocess PDFs..."
        Me.cmdCombineToOnePdf.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdCombineToOnePdf.ToolTipText = "Combine the checked Files to One PDF file"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 54)
        '
        'cmdHelp
        '
        Me.cmdHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpManualToolStripMenuItem, Me.ProductWebsiteToolStripMenuItem, Me.FAQsToolStripMenuItem, Me.ToolStripMenuItem8, Me.LicenseInformationToolStripMenuItem, Me.CheckSupportValidityToolStripMenuItem, Me.ToolStripMenuItem7, Me.AboutToolStripMenuItem})
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(45, 51)
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'HelpManualToolStripMenuItem
        '
        Me.HelpManualToolStripMenuItem.Name = "HelpManualToolStripMenuItem"
        Me.HelpManualToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.HelpManualToolStripMenuItem.Text = "Help Manual"
        '
        'ProductWebsiteToolStripMenuItem
        '
        Me.ProductWebsiteToolStripMenuItem.Name = "ProductWebsiteToolStripMenuItem"
        Me.ProductWebsiteToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ProductWebsiteToolStripMenuItem.Text = "Product Website"
        '
        'FAQsToolStripMenuItem
        '
        Me.FAQsToolStripMenuItem.Name = "FAQsToolStripMenuItem"
        Me.FAQsToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.FAQsToolStripMenuItem.Text = "FAQs"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(190, 6)
        '
        'LicenseInformationToolStripMenuItem
        '
        Me.LicenseInformationToolStripMenuItem.Name = "LicenseInformationToolStripMenuItem"
        Me.LicenseInformationToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.LicenseInformationToolStripMenuItem.Text = "License Information"
        '
        'CheckSupportValidityToolStripMenuItem
        '
        Me.CheckSupportValidityToolStripMenuItem.Name = "CheckSupportValidityToolStripMenuItem"
        Me.CheckSupportValidityToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.CheckSupportValidityToolStripMenuItem.Text = "Check Support validity"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(190, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'tlpFolder
        '
        Me.tlpFolder.ColumnCount = 1
        Me.tlpFolder.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolder.Controls.Add(Me.lvFiles, 0, 1)
        Me.tlpFolder.Controls.Add(Me.tlpFolderTop, 0, 0)
        Me.tlpFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFolder.Location = New System.Drawing.Point(0, 54)
        Me.tlpFolder.Name = "tlpFolder"
        Me.tlpFolder.RowCount = 2
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolder.Size = New System.Drawing.Size(875, 551)
        Me.tlpFolder.TabIndex = 1
        '
        'tlpFolderTop
        '
        Me.tlpFolderTop.ColumnCount = 2
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpFolderTop.Controls.Add(Me.lblFolderName, 0, 0)
        Me.tlpFolderTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFolderTop.Location = New System.Drawing.Point(0, 1)
        Me.tlpFolderTop.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.tlpFolderTop.Name = "tlpFolderTop"
        Me.tlpFolderTop.RowCount = 1
        Me.tlpFolderTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.Size = New System.Drawing.Size(875, 27)
        Me.tlpFolderTop.TabIndex = 0
        '
        'lblFolderName
        '
        Me.lblFolderName.AutoSize = True
        Me.lblFolderName.Checked = True
        Me.lblFolderName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lblFolderName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFolderName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolderName.Location = New System.Drawing.Point(3, 3)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.Size = New System.Drawing.Size(719, 21)
        Me.lblFolderName.TabIndex = 0
        Me.lblFolderName.Text = "List of PDF files"
        Me.lblFolderName.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Multiselect = True
        '
        'fMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(875, 627)
        Me.Controls.Add(Me.tlpFolder)
        Me.Controls.Add(Me.tb)
        Me.Controls.Add(Me.sbBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fMain"
        Me.Text = "PeldeNor PDF Protector"
        Me.sbBar.ResumeLayout(False)
        Me.sbBar.PerformLayout()
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        Me.tlpFolder.ResumeLayout(False)
        Me.tlpFolderTop.ResumeLayout(False)
        Me.tlpFolderTop.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvFiles As System.Windows.Forms.ListView
    Friend WithEvents sbBar As System.Windows.Forms.StatusStrip
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdAddFiles As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tlpFolder As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpFolderTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblFolderName As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdHelp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents HelpManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductWebsiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FAQsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LicenseInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckSupportValidityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdAddFolders As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblPSTsOpened As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblLoadingFolder As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pbLoadingFolder As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents cbCancelLoading As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents lblVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblFilter As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ilFiles As System.Windows.Forms.ImageList
    Friend WithEvents cmdDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdCombineToOnePdf As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdClearList As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator

End Class
