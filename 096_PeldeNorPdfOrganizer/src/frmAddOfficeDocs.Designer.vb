<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddOfficeDocs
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddOfficeDocs))
        Me.lvFiles = New System.Windows.Forms.ListView()
        Me.colFileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colLocation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilFiles = New System.Windows.Forms.ImageList(Me.components)
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.lblCaption = New System.Windows.Forms.Label()
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.tbFile = New System.Windows.Forms.TextBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.chkAll = New System.Windows.Forms.CheckBox()
        Me.optCurrentPage = New System.Windows.Forms.RadioButton()
        Me.cboPages = New System.Windows.Forms.ComboBox()
        Me.optCustomPage = New System.Windows.Forms.RadioButton()
        Me.optFirstPaage = New System.Windows.Forms.RadioButton()
        Me.optLastPage = New System.Windows.Forms.RadioButton()
        Me.lblForOutlookMailItem = New System.Windows.Forms.Label()
        Me.lvPages = New System.Windows.Forms.ListView()
        Me.colThumbnail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilPages = New System.Windows.Forms.ImageList(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.lvPanel = New System.Windows.Forms.Panel()
        Me.tlpLeft = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbBottom = New System.Windows.Forms.GroupBox()
        Me.lblBottom = New System.Windows.Forms.LinkLabel()
        Me.tlpBottom.SuspendLayout()
        Me.lvPanel.SuspendLayout()
        Me.tlpLeft.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.gbBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvFiles
        '
        Me.lvFiles.AllowDrop = True
        Me.lvFiles.AutoArrange = False
        Me.lvFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvFiles.CheckBoxes = True
        Me.lvFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFileName, Me.colSize, Me.colLocation})
        Me.lvFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvFiles.FullRowSelect = True
        Me.lvFiles.HideSelection = False
        Me.lvFiles.Location = New System.Drawing.Point(0, 0)
        Me.lvFiles.Name = "lvFiles"
        Me.lvFiles.Size = New System.Drawing.Size(512, 93)
        Me.lvFiles.SmallImageList = Me.ilFiles
        Me.lvFiles.TabIndex = 7
        Me.lvFiles.UseCompatibleStateImageBehavior = False
        Me.lvFiles.View = System.Windows.Forms.View.Details
        '
        'colFileName
        '
        Me.colFileName.Text = "File Name"
        Me.colFileName.Width = 232
        '
        'colSize
        '
        Me.colSize.Text = "Size"
        Me.colSize.Width = 116
        '
        'colLocation
        '
        Me.colLocation.Text = "Location"
        Me.colLocation.Width = 400
        '
        'ilFiles
        '
        Me.ilFiles.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilFiles.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilFiles.TransparentColor = System.Drawing.Color.Transparent
        '
        'lblWarning
        '
        Me.tlpLeft.SetColumnSpan(Me.lblWarning, 5)
        Me.lblWarning.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWarning.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.Color.Green
        Me.lblWarning.Location = New System.Drawing.Point(3, 60)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(680, 30)
        Me.lblWarning.TabIndex = 10
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCaption.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaption.Location = New System.Drawing.Point(3, 0)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(412, 30)
        Me.lblCaption.TabIndex = 5
        Me.lblCaption.Text = "Choose the pages to be inserted into the PDF document"
        Me.lblCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "office-docs.png")
        '
        'tbFile
        '
        Me.tbFile.BackColor = System.Drawing.SystemColors.Window
        Me.tbFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFile.Location = New System.Drawing.Point(3, 33)
        Me.tbFile.Name = "tbFile"
        Me.tbFile.ReadOnly = True
        Me.tbFile.Size = New System.Drawing.Size(806, 23)
        Me.tbFile.TabIndex = 3
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.Location = New System.Drawing.Point(689, 30)
        Me.cmdSave.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(114, 27)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "&Insert"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(689, 63)
        Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(114, 27)
        Me.cmdExit.TabIndex = 12
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'chkAll
        '
        Me.chkAll.AutoSize = True
        Me.chkAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkAll.Location = New System.Drawing.Point(421, 3)
        Me.chkAll.Name = "chkAll"
        Me.chkAll.Size = New System.Drawing.Size(94, 24)
        Me.chkAll.TabIndex = 6
        Me.chkAll.Text = "Check All"
        Me.chkAll.UseVisualStyleBackColor = True
        Me.chkAll.Visible = False
        '
        'optCurrentPage
        '
        Me.optCurrentPage.AutoSize = True
        Me.optCurrentPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optCurrentPage.Location = New System.Drawing.Point(453, 3)
        Me.optCurrentPage.Name = "optCurrentPage"
        Me.optCurrentPage.Size = New System.Drawing.Size(230, 24)
        Me.optCurrentPage.TabIndex = 2
        Me.optCurrentPage.TabStop = True
        Me.optCurrentPage.Text = "Current Page"
        Me.optCurrentPage.UseVisualStyleBackColor = True
        '
        'cboPages
        '
        Me.cboPages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPages.FormattingEnabled = True
        Me.cboPages.Location = New System.Drawing.Point(323, 33)
        Me.cboPages.Name = "cboPages"
        Me.cboPages.Size = New System.Drawing.Size(112, 21)
        Me.cboPages.TabIndex = 4
        '
        'optCustomPage
        '
        Me.optCustomPage.AutoSize = True
        Me.optCustomPage.Checked = True
        Me.optCustomPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optCustomPage.Location = New System.Drawing.Point(323, 3)
        Me.optCustomPage.Name = "optCustomPage"
        Me.optCustomPage.Size = New System.Drawing.Size(124, 24)
        Me.optCustomPage.TabIndex = 3
        Me.optCustomPage.TabStop = True
        Me.optCustomPage.Text = "Custom Page"
        Me.optCustomPage.UseVisualStyleBackColor = True
        '
        'optFirstPaage
        '
        Me.optFirstPaage.AutoSize = True
        Me.optFirstPaage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optFirstPaage.Location = New System.Drawing.Point(123, 3)
        Me.optFirstPaage.Name = "optFirstPaage"
        Me.optFirstPaage.Size = New System.Drawing.Size(94, 24)
        Me.optFirstPaage.TabIndex = 0
        Me.optFirstPaage.TabStop = True
        Me.optFirstPaage.Text = "First Page"
        Me.optFirstPaage.UseVisualStyleBackColor = True
        '
        'optLastPage
        '
        Me.optLastPage.AutoSize = True
        Me.optLastPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.optLastPage.Location = New System.Drawing.Point(223, 3)
        Me.optLastPage.Name = "optLastPage"
        Me.optLastPage.Size = New System.Drawing.Size(94, 24)
        Me.optLastPage.TabIndex = 1
        Me.optLastPage.TabStop = True
        Me.optLastPage.Text = "Last Page"
        Me.optLastPage.UseVisualStyleBackColor = True
        '
        'lblForOutlookMailItem
        '
        Me.lblForOutlookMailItem.AutoSize = True
        Me.lblForOutlookMailItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblForOutlookMailItem.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblForOutlookMailItem.Location = New System.Drawing.Point(3, 0)
        Me.lblForOutlookMailItem.Name = "lblForOutlookMailItem"
        Me.lblForOutlookMailItem.Size = New System.Drawing.Size(806, 30)
        Me.lblForOutlookMailItem.TabIndex = 0
        Me.lblForOutlookMailItem.Text = "Choosen PDF && Office documents to insert"
        Me.lblForOutlookMailItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lvPages
        '
        Me.lvPages.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.lvPages.CheckBoxes = True
        Me.lvPages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colThumbnail})
        Me.lvPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPages.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPages.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvPages.HideSelection = False
        Me.lvPages.LargeImageList = Me.ilPages
        Me.lvPages.Location = New System.Drawing.Point(0, 0)
        Me.lvPages.Name = "lvPages"
        Me.lvPages.Size = New System.Drawing.Size(512, 93)
        Me.lvPages.TabIndex = 8
        Me.lvPages.TileSize = New System.Drawing.Size(1, 1)
        Me.lvPages.UseCompatibleStateImageBehavior = False
        '
        'colThumbnail
        '
        Me.colThumbnail.Text = "Pages"
        Me.colThumbnail.Width = 217
        '
        'ilPages
        '
        Me.ilPages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilPages.ImageSize = New System.Drawing.Size(105, 148)
        Me.ilPages.TransparentColor = System.Drawing.Color.Transparent
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'pb
        '
        Me.tlpTop.SetColumnSpan(Me.pb, 2)
        Me.pb.Dock = System.Windows.Forms.DockStyle.Top
        Me.pb.Location = New System.Drawing.Point(3, 67)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(806, 4)
        Me.pb.TabIndex = 4
        Me.pb.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.ImageKey = "(none)"
        Me.cmdCancel.Location = New System.Drawing.Point(689, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(66, 22)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Visible = False
        '
        'tlpBottom
        '
        Me.tlpBottom.ColumnCount = 2
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpBottom.Controls.Add(Me.chkAll, 1, 0)
        Me.tlpBottom.Controls.Add(Me.lvPanel, 0, 1)
        Me.tlpBottom.Controls.Add(Me.lblCaption, 0, 0)
        Me.tlpBottom.Location = New System.Drawing.Point(925, 101)
        Me.tlpBottom.Name = "tlpBottom"
        Me.tlpBottom.RowCount = 2
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottom.Size = New System.Drawing.Size(518, 129)
        Me.tlpBottom.TabIndex = 13
        Me.tlpBottom.Visible = False
        '
        'lvPanel
        '
        Me.tlpBottom.SetColumnSpan(Me.lvPanel, 2)
        Me.lvPanel.Controls.Add(Me.lvFiles)
        Me.lvPanel.Controls.Add(Me.lvPages)
        Me.lvPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPanel.Location = New System.Drawing.Point(3, 33)
        Me.lvPanel.Name = "lvPanel"
        Me.lvPanel.Size = New System.Drawing.Size(512, 93)
        Me.lvPanel.TabIndex = 14
        '
        'tlpLeft
        '
        Me.tlpLeft.ColumnCount = 6
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpLeft.Controls.Add(Me.cmdExit, 5, 2)
        Me.tlpLeft.Controls.Add(Me.cmdSave, 5, 1)
        Me.tlpLeft.Controls.Add(Me.lblWarning, 0, 2)
        Me.tlpLeft.Controls.Add(Me.cmdCancel, 5, 0)
        Me.tlpLeft.Controls.Add(Me.Label1, 0, 0)
        Me.tlpLeft.Controls.Add(Me.optFirstPaage, 1, 0)
        Me.tlpLeft.Controls.Add(Me.optLastPage, 2, 0)
        Me.tlpLeft.Controls.Add(Me.optCustomPage, 3, 0)
        Me.tlpLeft.Controls.Add(Me.optCurrentPage, 4, 0)
        Me.tlpLeft.Controls.Add(Me.cboPages, 3, 1)
        Me.tlpLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLeft.Location = New System.Drawing.Point(3, 77)
        Me.tlpLeft.Name = "tlpLeft"
        Me.tlpLeft.RowCount = 3
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpLeft.Size = New System.Drawing.Size(806, 90)
        Me.tlpLeft.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 30)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Insert in"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tlpTop
        '
        Me.tlpTop.AutoSize = True
        Me.tlpTop.ColumnCount = 1
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpTop.Controls.Add(Me.lblForOutlookMailItem, 0, 0)
        Me.tlpTop.Controls.Add(Me.tlpLeft, 0, 3)
        Me.tlpTop.Controls.Add(Me.tbFile, 0, 1)
        Me.tlpTop.Controls.Add(Me.pb, 0, 2)
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTop.Location = New System.Drawing.Point(3, 3)
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.RowCount = 4
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTop.Size = New System.Drawing.Size(812, 170)
        Me.tlpTop.TabIndex = 14
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Controls.Add(Me.tlpTop, 0, 0)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 2
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Size = New System.Drawing.Size(818, 445)
        Me.tlpMain.TabIndex = 15
        '
        'gbBottom
        '
        Me.gbBottom.Controls.Add(Me.lblBottom)
        Me.gbBottom.Location = New System.Drawing.Point(925, 248)
        Me.gbBottom.Margin = New System.Windows.Forms.Padding(10, 0, 10, 10)
        Me.gbBottom.Name = "gbBottom"
        Me.gbBottom.Size = New System.Drawing.Size(515, 123)
        Me.gbBottom.TabIndex = 16
        Me.gbBottom.TabStop = False
        Me.gbBottom.Visible = False
        '
        'lblBottom
        '
        Me.lblBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBottom.Location = New System.Drawing.Point(3, 16)
        Me.lblBottom.Name = "lblBottom"
        Me.lblBottom.Size = New System.Drawing.Size(509, 104)
        Me.lblBottom.TabIndex = 17
        Me.lblBottom.TabStop = True
        Me.lblBottom.Text = "Click here to choose few pages from the selected document for insertion into the " &
    "parent PDF"
        Me.lblBottom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmAddOfficeDocs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(818, 445)
        Me.Controls.Add(Me.tlpBottom)
        Me.Controls.Add(Me.gbBottom)
        Me.Controls.Add(Me.tlpMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAddOfficeDocs"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Insert Office documents "
        Me.tlpBottom.ResumeLayout(False)
        Me.tlpBottom.PerformLayout()
        Me.lvPanel.ResumeLayout(False)
        Me.tlpLeft.ResumeLayout(False)
        Me.tlpLeft.PerformLayout()
        Me.tlpTop.ResumeLayout(False)
        Me.tlpTop.PerformLayout()
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.gbBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lvFiles As System.Windows.Forms.ListView
    Friend WithEvents colFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLocation As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents tbFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents chkAll As System.Windows.Forms.CheckBox
    Friend WithEvents optCustomPage As System.Windows.Forms.RadioButton
    Friend WithEvents optFirstPaage As System.Windows.Forms.RadioButton
    Friend WithEvents optLastPage As System.Windows.Forms.RadioButton
    Friend WithEvents lblForOutlookMailItem As System.Windows.Forms.Label
    Public WithEvents lvPages As System.Windows.Forms.ListView
    Friend WithEvents colThumbnail As System.Windows.Forms.ColumnHeader
    Friend WithEvents ilFiles As System.Windows.Forms.ImageList
    Friend WithEvents colSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cboPages As System.Windows.Forms.ComboBox
    Friend WithEvents optCurrentPage As System.Windows.Forms.RadioButton
    Friend WithEvents il16 As System.Windows.Forms.ImageList
    Friend WithEvents tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpLeft As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lvPanel As System.Windows.Forms.Panel
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TT As ToolTip
    Public WithEvents ilPages As ImageList
    Friend WithEvents gbBottom As GroupBox
    Friend WithEvents lblBottom As LinkLabel
    Friend WithEvents Label1 As Label
End Class
