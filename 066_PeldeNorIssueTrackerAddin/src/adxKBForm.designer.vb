<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class adxKBForm
    Inherits AddinExpress.OL.ADXOlForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(adxKBForm))
        Me.cbExit = New System.Windows.Forms.Button()
        Me.cbPublishKB = New System.Windows.Forms.Button()
        Me.ilKB = New System.Windows.Forms.ImageList(Me.components)
        Me.cbEditSolution = New System.Windows.Forms.Button()
        Me.cbSaveDraft = New System.Windows.Forms.Button()
        Me.tbKBNumber = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.lblProblemType = New System.Windows.Forms.Label()
        Me.lblProblemCategory = New System.Windows.Forms.Label()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.cbDeleteKB = New System.Windows.Forms.Button()
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        Me.tbLastModifiedBy = New System.Windows.Forms.TextBox()
        Me.lblLastModifiedBy = New System.Windows.Forms.Label()
        Me.tbAuthor = New System.Windows.Forms.TextBox()
        Me.lblAuthor = New System.Windows.Forms.Label()
        Me.lblDateCreated = New System.Windows.Forms.Label()
        Me.tbDateCreated = New System.Windows.Forms.TextBox()
        Me.lblModified = New System.Windows.Forms.Label()
        Me.tbLastModified = New System.Windows.Forms.TextBox()
        Me.tlpKBInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.lblID = New System.Windows.Forms.Label()
        Me.tblForms = New System.Windows.Forms.TableLayoutPanel()
        Me.cbRight = New System.Windows.Forms.RadioButton()
        Me.cbLeft = New System.Windows.Forms.RadioButton()
        Me.tlpKBInfo.SuspendLayout()
        Me.tblForms.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbExit
        '
        Me.cbExit.Dock = System.Windows.Forms.DockStyle.Left
        Me.cbExit.ImageKey = "KB16.bmp"
        Me.cbExit.Location = New System.Drawing.Point(146, 354)
        Me.cbExit.Margin = New System.Windows.Forms.Padding(1)
        Me.cbExit.Name = "cbExit"
        Me.cbExit.Size = New System.Drawing.Size(183, 25)
        Me.cbExit.TabIndex = 6
        Me.cbExit.Text = "Exit"
        Me.cbExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.cbExit.UseVisualStyleBackColor = True
        '
        'cbPublishKB
        '
        Me.cbPublishKB.Dock = System.Windows.Forms.DockStyle.Left
        Me.cbPublishKB.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbPublishKB.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbPublishKB.ImageKey = "Publish"
        Me.cbPublishKB.ImageList = Me.ilKB
        Me.cbPublishKB.Location = New System.Drawing.Point(146, 275)
        Me.cbPublishKB.Margin = New System.Windows.Forms.Padding(1)
        Me.cbPublishKB.Name = "cbPublishKB"
        Me.cbPublishKB.Size = New System.Drawing.Size(183, 38)
        Me.cbPublishKB.TabIndex = 4
        Me.cbPublishKB.Text = "Publish KB"
        Me.cbPublishKB.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbPublishKB.UseVisualStyleBackColor = True
        '
        'ilKB
        '
        Me.ilKB.ImageStream = CType(resources.GetObject("ilKB.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilKB.TransparentColor = System.Drawing.Color.Transparent
        Me.ilKB.Images.SetKeyName(0, "FormLeft")
        Me.ilKB.Images.SetKeyName(1, "FormRight")
        Me.ilKB.Images.SetKeyName(2, "edit")
        Me.ilKB.Images.SetKeyName(3, "draft")
        Me.ilKB.Images.SetKeyName(4, "Publish")
        '
        'cbEditSolution
        '
        Me.cbEditSolution.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbEditSolution.ImageKey = "edit"
        Me.cbEditSolution.ImageList = Me.ilKB
        Me.cbEditSolution.Location = New System.Drawing.Point(146, 209)
        Me.cbEditSolution.Margin = New System.Windows.Forms.Padding(1)
        Me.cbEditSolution.Name = "cbEditSolution"
        Me.cbEditSolution.Size = New System.Drawing.Size(183, 25)
        Me.cbEditSolution.TabIndex = 2
        Me.cbEditSolution.Text = "Edit Solution"
        Me.cbEditSolution.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbEditSolution.UseVisualStyleBackColor = True
        '
        'cbSaveDraft
        '
        Me.cbSaveDraft.Dock = System.Windows.Forms.DockStyle.Left
        Me.cbSaveDraft.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSaveDraft.ImageKey = "draft"
        Me.cbSaveDraft.ImageList = Me.ilKB
        Me.cbSaveDraft.Location = New System.Drawing.Point(146, 236)
        Me.cbSaveDraft.Margin = New System.Windows.Forms.Padding(1)
        Me.cbSaveDraft.Name = "cbSaveDraft"
        Me.cbSaveDraft.Size = New System.Drawing.Size(183, 25)
        Me.cbSaveDraft.TabIndex = 3
        Me.cbSaveDraft.Text = "Save As Draft"
        Me.cbSaveDraft.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbSaveDraft.UseVisualStyleBackColor = True
        Me.cbSaveDraft.Visible = False
        '
        'tbKBNumber
        '
        Me.tlpKBInfo.SetColumnSpan(Me.tbKBNumber, 2)
        Me.tbKBNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbKBNumber.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbKBNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tbKBNumber.Location = New System.Drawing.Point(3, 0)
        Me.tbKBNumber.Name = "tbKBNumber"
        Me.tbKBNumber.Size = New System.Drawing.Size(387, 40)
        Me.tbKBNumber.TabIndex = 72
        Me.tbKBNumber.Text = "KB Article #"
        Me.tbKBNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboType
        '
        Me.cboType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboType.FormattingEnabled = True
        Me.cboType.Location = New System.Drawing.Point(148, 171)
        Me.cboType.Margin = New System.Windows.Forms.Padding(3, 2, 3, 3)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(242, 21)
        Me.cboType.TabIndex = 1
        '
        'lblProblemType
        '
        Me.lblProblemType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProblemType.Location = New System.Drawing.Point(3, 169)
        Me.lblProblemType.Margin = New System.Windows.Forms.Padding(3, 0, 3, 1)
        Me.lblProblemType.Name = "lblProblemType"
        Me.lblProblemType.Size = New System.Drawing.Size(139, 23)
        Me.lblProblemType.TabIndex = 71
        Me.lblProblemType.Text = "Type"
        Me.lblProblemType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProblemCategory
        '
        Me.lblProblemCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProblemCategory.Location = New System.Drawing.Point(3, 145)
        Me.lblProblemCategory.Name = "lblProblemCategory"
        Me.lblProblemCategory.Size = New System.Drawing.Size(139, 24)
        Me.lblProblemCategory.TabIndex = 70
        Me.lblProblemCategory.Text = "Category"
        Me.lblProblemCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCategory
        '
        Me.cboCategory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCategory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Location = New System.Drawing.Point(148, 148)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(242, 21)
        Me.cboCategory.TabIndex = 0
        '
        'cbDeleteKB
        '
        Me.cbDeleteKB.Dock = System.Windows.Forms.DockStyle.Left
        Me.cbDeleteKB.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbDeleteKB.Location = New System.Drawing.Point(146, 315)
        Me.cbDeleteKB.Margin = New System.Windows.Forms.Padding(1)
        Me.cbDeleteKB.Name = "cbDeleteKB"
        Me.cbDeleteKB.Size = New System.Drawing.Size(183, 25)
        Me.cbDeleteKB.TabIndex = 5
        Me.cbDeleteKB.Text = "Delete KB"
        Me.cbDeleteKB.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbDeleteKB.UseVisualStyleBackColor = True
        '
        'tbLastModifiedBy
        '
        Me.tbLastModifiedBy.BackColor = System.Drawing.Color.AliceBlue
        Me.tbLastModifiedBy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbLastModifiedBy.Location = New System.Drawing.Point(148, 127)
        Me.tbLastModifiedBy.Name = "tbLastModifiedBy"
        Me.tbLastModifiedBy.ReadOnly = True
        Me.tbLastModifiedBy.Size = New System.Drawing.Size(242, 20)
        Me.tbLastModifiedBy.TabIndex = 86
        Me.tbLastModifiedBy.TabStop = False
        '
        'lblLastModifiedBy
        '
        Me.lblLastModifiedBy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLastModifiedBy.Location = New System.Drawing.Point(3, 124)
        Me.lblLastModifiedBy.Name = "lblLastModifiedBy"
        Me.lblLastModifiedBy.Size = New System.Drawing.Size(139, 21)
        Me.lblLastModifiedBy.TabIndex = 88
        Me.lblLastModifiedBy.Text = "Last Modified By"
        Me.lblLastModifiedBy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbAuthor
        '
        Me.tbAuthor.BackColor = System.Drawing.Color.AliceBlue
        Me.tbAuthor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbAuthor.Location = New System.Drawing.Point(148, 106)
        Me.tbAuthor.Name = "tbAuthor"
        Me.tbAuthor.ReadOnly = True
        Me.tbAuthor.Size = New System.Drawing.Size(242, 20)
        Me.tbAuthor.TabIndex = 85
        Me.tbAuthor.TabStop = False
        '
        'lblAuthor
        '
        Me.lblAuthor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAuthor.Location = New System.Drawing.Point(3, 103)
        Me.lblAuthor.Name = "lblAuthor"
        Me.lblAuthor.Size = New System.Drawing.Size(139, 21)
        Me.lblAuthor.TabIndex = 89
        Me.lblAuthor.Text = "Created By"
        Me.lblAuthor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDateCreated
        '
        Me.lblDateCreated.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDateCreated.Location = New System.Drawing.Point(3, 61)
        Me.lblDateCreated.Name = "lblDateCreated"
        Me.lblDateCreated.Size = New System.Drawing.Size(139, 21)
        Me.lblDateCreated.TabIndex = 87
        Me.lblDateCreated.Text = "Created on"
        Me.lblDateCreated.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbDateCreated
        '
        Me.tbDateCreated.BackColor = System.Drawing.Color.AliceBlue
        Me.tbDateCreated.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbDateCreated.Location = New System.Drawing.Point(148, 64)
        Me.tbDateCreated.Name = "tbDateCreated"
        Me.tbDateCreated.ReadOnly = True
        Me.tbDateCreated.Size = New System.Drawing.Size(242, 20)
        Me.tbDateCreated.TabIndex = 83
        Me.tbDateCreated.TabStop = False
        '
        'lblModified
        '
        Me.lblModified.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblModified.Location = New System.Drawing.Point(3, 82)
        Me.lblModified.Name = "lblModified"
        Me.lblModified.Size = New System.Drawing.Size(139, 21)
        Me.lblModified.TabIndex = 90
        Me.lblModified.Text = "Last Modified"
        Me.lblModified.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbLastModified
        '
        Me.tbLastModified.BackColor = System.Drawing.Color.AliceBlue
        Me.tbLastModified.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbLastModified.Location = New System.Drawing.Point(148, 85)
        Me.tbLastModified.Name = "tbLastModified"
        Me.tbLastModified.ReadOnly = True
        Me.tbLastModified.Size = New System.Drawing.Size(242, 20)
        Me.tbLastModified.TabIndex = 84
        Me.tbLastModified.TabStop = False
        '
        'tlpKBInfo
        '
        Me.tlpKBInfo.ColumnCount = 2
        Me.tlpKBInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 145.0!))
        Me.tlpKBInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKBInfo.Controls.Add(Me.txtID, 1, 1)
        Me.tlpKBInfo.Controls.Add(Me.cbDeleteKB, 1, 13)
        Me.tlpKBInfo.Controls.Add(Me.tbLastModifiedBy, 1, 5)
        Me.tlpKBInfo.Controls.Add(Me.lblID, 0, 1)
        Me.tlpKBInfo.Controls.Add(Me.cbExit, 1, 15)
        Me.tlpKBInfo.Controls.Add(Me.lblLastModifiedBy, 0, 5)
        Me.tlpKBInfo.Controls.Add(Me.lblDateCreated, 0, 2)
        Me.tlpKBInfo.Controls.Add(Me.tbAuthor, 1, 4)
        Me.tlpKBInfo.Controls.Add(Me.cbPublishKB, 1, 12)
        Me.tlpKBInfo.Controls.Add(Me.tbDateCreated, 1, 2)
        Me.tlpKBInfo.Controls.Add(Me.cbSaveDraft, 1, 10)
        Me.tlpKBInfo.Controls.Add(Me.lblAuthor, 0, 4)
        Me.tlpKBInfo.Controls.Add(Me.lblModified, 0, 3)
        Me.tlpKBInfo.Controls.Add(Me.tbLastModified, 1, 3)
        Me.tlpKBInfo.Controls.Add(Me.cboType, 1, 7)
        Me.tlpKBInfo.Controls.Add(Me.lblProblemCategory, 0, 6)
        Me.tlpKBInfo.Controls.Add(Me.lblProblemType, 0, 7)
        Me.tlpKBInfo.Controls.Add(Me.cboCategory, 1, 6)
        Me.tlpKBInfo.Controls.Add(Me.tbKBNumber, 0, 0)
        Me.tlpKBInfo.Controls.Add(Me.cbEditSolution, 1, 9)
        Me.tlpKBInfo.Controls.Add(Me.tblForms, 0, 9)
        Me.tlpKBInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpKBInfo.Location = New System.Drawing.Point(0, 0)
        Me.tlpKBInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpKBInfo.Name = "tlpKBInfo"
        Me.tlpKBInfo.RowCount = 19
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpKBInfo.Size = New System.Drawing.Size(393, 540)
        Me.tlpKBInfo.TabIndex = 91
        '
        'txtID
        '
        Me.txtID.BackColor = System.Drawing.Color.AliceBlue
        Me.txtID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtID.Location = New System.Drawing.Point(148, 43)
        Me.txtID.Name = "txtID"
        Me.txtID.ReadOnly = True
        Me.txtID.Size = New System.Drawing.Size(242, 20)
        Me.txtID.TabIndex = 8
        Me.txtID.TabStop = False
        '
        'lblID
        '
        Me.lblID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblID.Location = New System.Drawing.Point(3, 40)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(139, 21)
        Me.lblID.TabIndex = 12
        Me.lblID.Text = "ID"
        Me.lblID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tblForms
        '
        Me.tblForms.ColumnCount = 4
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblForms.Controls.Add(Me.cbRight, 2, 0)
        Me.tblForms.Controls.Add(Me.cbLeft, 1, 0)
        Me.tblForms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblForms.Location = New System.Drawing.Point(0, 210)
        Me.tblForms.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tblForms.Name = "tblForms"
        Me.tblForms.RowCount = 1
        Me.tblForms.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblForms.Size = New System.Drawing.Size(145, 25)
        Me.tblForms.TabIndex = 91
        '
        'cbRight
        '
        Me.cbRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbRight.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbRight.ImageIndex = 1
        Me.cbRight.ImageList = Me.ilKB
        Me.cbRight.Location = New System.Drawing.Point(72, 0)
        Me.cbRight.Margin = New System.Windows.Forms.Padding(0)
        Me.cbRight.Name = "cbRight"
        Me.cbRight.Size = New System.Drawing.Size(26, 25)
        Me.cbRight.TabIndex = 1
        Me.cbRight.TabStop = True
        Me.cbRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbRight.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbRight.UseVisualStyleBackColor = True
        '
        'cbLeft
        '
        Me.cbLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbLeft.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbLeft.ImageIndex = 0
        Me.cbLeft.ImageList = Me.ilKB
        Me.cbLeft.Location = New System.Drawing.Point(46, 0)
        Me.cbLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.cbLeft.Name = "cbLeft"
        Me.cbLeft.Size = New System.Drawing.Size(26, 25)
        Me.cbLeft.TabIndex = 0
        Me.cbLeft.TabStop = True
        Me.cbLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbLeft.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbLeft.UseVisualStyleBackColor = True
        '
        'adxKBForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(393, 540)
        Me.Controls.Add(Me.tlpKBInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "adxKBForm"
        Me.Text = "adxKBForm"
        Me.tlpKBInfo.ResumeLayout(False)
        Me.tlpKBInfo.PerformLayout()
        Me.tblForms.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbExit As System.Windows.Forms.Button
    Friend WithEvents cbPublishKB As System.Windows.Forms.Button
    Friend WithEvents cbEditSolution As System.Windows.Forms.Button
    Friend WithEvents cbSaveDraft As System.Windows.Forms.Button
    Friend WithEvents tbKBNumber As System.Windows.Forms.Label
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents lblProblemType As System.Windows.Forms.Label
    Friend WithEvents lblProblemCategory As System.Windows.Forms.Label
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents cbDeleteKB As System.Windows.Forms.Button
    Friend WithEvents tt As System.Windows.Forms.ToolTip
    Friend WithEvents tbLastModifiedBy As System.Windows.Forms.TextBox
    Friend WithEvents lblLastModifiedBy As System.Windows.Forms.Label
    Friend WithEvents tbAuthor As System.Windows.Forms.TextBox
    Friend WithEvents lblAuthor As System.Windows.Forms.Label
    Friend WithEvents lblDateCreated As System.Windows.Forms.Label
    Friend WithEvents tbDateCreated As System.Windows.Forms.TextBox
    Friend WithEvents lblModified As System.Windows.Forms.Label
    Friend WithEvents tbLastModified As System.Windows.Forms.TextBox
    Friend WithEvents tlpKBInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents ilKB As System.Windows.Forms.ImageList
    Friend WithEvents tblForms As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbRight As System.Windows.Forms.RadioButton
    Friend WithEvents cbLeft As System.Windows.Forms.RadioButton
End Class
