<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class adxKBForm
    Inherits AddinExpress.OL.ADXOlForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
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
        Me.lblAMT = New System.Windows.Forms.LinkLabel()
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
        Me.picAMT = New System.Windows.Forms.PictureBox()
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
        Me.panelTop = New System.Windows.Forms.Panel()
        Me.picMy = New System.Windows.Forms.PictureBox()
        Me.panelSharePointSite = New System.Windows.Forms.Panel()
        Me.txtSite = New System.Windows.Forms.TextBox()
        Me.lblSPSite = New System.Windows.Forms.Label()
        Me.panelCustomFields = New System.Windows.Forms.Panel()
        Me.picNoCF = New System.Windows.Forms.GroupBox()
        Me.lbCF = New System.Windows.Forms.LinkLabel()
        Me.lblNoCustomFields = New System.Windows.Forms.Label()
        Me.fps = New FarPoint.Win.Spread.FpSpread()
        Me.fps_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.lblID = New System.Windows.Forms.Label()
        Me.tblForms = New System.Windows.Forms.TableLayoutPanel()
        Me.cbRight = New System.Windows.Forms.RadioButton()
        Me.cbLeft = New System.Windows.Forms.RadioButton()
        Me.chkNotReadyForUse = New System.Windows.Forms.CheckBox()
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpKBInfo.SuspendLayout()
        Me.panelTop.SuspendLayout()
        CType(Me.picMy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelSharePointSite.SuspendLayout()
        Me.panelCustomFields.SuspendLayout()
        Me.picNoCF.SuspendLayout()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblForms.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblAMT
        '
        Me.lblAMT.Location = New System.Drawing.Point(402, 610)
        Me.lblAMT.Name = "lblAMT"
        Me.lblAMT.Size = New System.Drawing.Size(144, 20)
        Me.lblAMT.TabIndex = 26
        Me.lblAMT.TabStop = True
        Me.lblAMT.Text = "www.kbvendor.example"
        Me.lblAMT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbExit
        '
        Me.cbExit.ImageKey = "KB16.bmp"
        Me.cbExit.Location = New System.Drawing.Point(400, 224)
        Me.cbExit.Margin = New System.Windows.Forms.Padding(1)
        Me.cbExit.Name = "cbExit"
        Me.cbExit.Size = New System.Drawing.Size(148, 22)
        Me.cbExit.TabIndex = 23
        Me.cbExit.Text = "Exit"
        Me.cbExit.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.cbExit.UseVisualStyleBackColor = True
        '
        'cbPublishKB
        '
        Me.cbPublishKB.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbPublishKB.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbPublishKB.ImageKey = "save"
        Me.cbPublishKB.ImageList = Me.ilKB
        Me.cbPublishKB.Location = New System.Drawing.Point(400, 155)
        Me.cbPublishKB.Margin = New System.Windows.Forms.Padding(1)
        Me.cbPublishKB.Name = "cbPublishKB"
        Me.tlpKBInfo.SetRowSpan(Me.cbPublishKB, 2)
        Me.cbPublishKB.Size = New System.Drawing.Size(148, 43)
        Me.cbPublishKB.TabIndex = 16
        Me.cbPublishKB.Text = "Save"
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
        Me.ilKB.Images.SetKeyName(4, "save")
        '
        'cbEditSolution
        '
        Me.cbEditSolution.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbEditSolution.ImageKey = "edit"
        Me.cbEditSolution.ImageList = Me.ilKB
        Me.cbEditSolution.Location = New System.Drawing.Point(400, 71)
        Me.cbEditSolution.Margin = New System.Windows.Forms.Padding(1)
        Me.cbEditSolution.Name = "cbEditSolution"
        Me.tlpKBInfo.SetRowSpan(Me.cbEditSolution, 2)
        Me.cbEditSolution.Size = New System.Drawing.Size(148, 40)
        Me.cbEditSolution.TabIndex = 6
        Me.cbEditSolution.Text = "Edit Solution"
        Me.cbEditSolution.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbEditSolution.UseVisualStyleBackColor = True
        '
        'cbSaveDraft
        '
        Me.cbSaveDraft.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSaveDraft.ImageKey = "(none)"
        Me.cbSaveDraft.Location = New System.Drawing.Point(400, 113)
        Me.cbSaveDraft.Margin = New System.Windows.Forms.Padding(1)
        Me.cbSaveDraft.Name = "cbSaveDraft"
        Me.tlpKBInfo.SetRowSpan(Me.cbSaveDraft, 2)
        Me.cbSaveDraft.Size = New System.Drawing.Size(148, 40)
        Me.cbSaveDraft.TabIndex = 11
        Me.cbSaveDraft.Text = "New ID"
        Me.cbSaveDraft.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbSaveDraft.UseVisualStyleBackColor = True
        '
        'tbKBNumber
        '
        Me.tlpKBInfo.SetColumnSpan(Me.tbKBNumber, 2)
        Me.tbKBNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbKBNumber.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbKBNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tbKBNumber.Location = New System.Drawing.Point(3, 30)
        Me.tbKBNumber.Name = "tbKBNumber"
        Me.tbKBNumber.Size = New System.Drawing.Size(383, 40)
        Me.tbKBNumber.TabIndex = 2
        Me.tbKBNumber.Text = "KB Article #"
        Me.tbKBNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboType
        '
        Me.cboType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboType.FormattingEnabled = True
        Me.cboType.Location = New System.Drawing.Point(148, 201)
        Me.cboType.Margin = New System.Windows.Forms.Padding(3, 2, 3, 3)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(238, 21)
        Me.cboType.TabIndex = 20
        '
        'lblProblemType
        '
        Me.lblProblemType.Location = New System.Drawing.Point(3, 199)
        Me.lblProblemType.Margin = New System.Windows.Forms.Padding(3, 0, 3, 1)
        Me.lblProblemType.Name = "lblProblemType"
        Me.lblProblemType.Size = New System.Drawing.Size(139, 23)
        Me.lblProblemType.TabIndex = 19
        Me.lblProblemType.Text = "Type"
        Me.lblProblemType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProblemCategory
        '
        Me.lblProblemCategory.Location = New System.Drawing.Point(3, 175)
        Me.lblProblemCategory.Name = "lblProblemCategory"
        Me.lblProblemCategory.Size = New System.Drawing.Size(139, 24)
        Me.lblProblemCategory.TabIndex = 17
        Me.lblProblemCategory.Text = "Category"
        Me.lblProblemCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCategory
        '
        Me.cboCategory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCategory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Location = New System.Drawing.Point(148, 178)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(238, 21)
        Me.cboCategory.TabIndex = 18
        '
        'picAMT
        '
        Me.picAMT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picAMT.Image = CType(resources.GetObject("picAMT.Image"), System.Drawing.Image)
        Me.picAMT.Location = New System.Drawing.Point(0, 0)
        Me.picAMT.Margin = New System.Windows.Forms.Padding(0)
        Me.picAMT.Name = "picAMT"
        Me.picAMT.Size = New System.Drawing.Size(150, 82)
        Me.picAMT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picAMT.TabIndex = 78
        Me.picAMT.TabStop = False
        '
        'cbDeleteKB
        '
        Me.cbDeleteKB.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbDeleteKB.Location = New System.Drawing.Point(400, 200)
        Me.cbDeleteKB.Margin = New System.Windows.Forms.Padding(1)
        Me.cbDeleteKB.Name = "cbDeleteKB"
        Me.cbDeleteKB.Size = New System.Drawing.Size(148, 22)
        Me.cbDeleteKB.TabIndex = 21
        Me.cbDeleteKB.Text = "Delete KB"
        Me.cbDeleteKB.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbDeleteKB.UseVisualStyleBackColor = True
        '
        'tbLastModifiedBy
        '
        Me.tbLastModifiedBy.BackColor = System.Drawing.Color.AliceBlue
        Me.tbLastModifiedBy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbLastModifiedBy.Location = New System.Drawing.Point(148, 157)
        Me.tbLastModifiedBy.Name = "tbLastModifiedBy"
        Me.tbLastModifiedBy.ReadOnly = True
        Me.tbLastModifiedBy.Size = New System.Drawing.Size(238, 20)
        Me.tbLastModifiedBy.TabIndex = 15
        Me.tbLastModifiedBy.TabStop = False
        '
        'lblLastModifiedBy
        '
        Me.lblLastModifiedBy.Location = New System.Drawing.Point(3, 154)
        Me.lblLastModifiedBy.Name = "lblLastModifiedBy"
        Me.lblLastModifiedBy.Size = New System.Drawing.Size(139, 21)
        Me.lblLastModifiedBy.TabIndex = 14
        Me.lblLastModifiedBy.Text = "Last Modified By"
        Me.lblLastModifiedBy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbAuthor
        '
        Me.tbAuthor.BackColor = System.Drawing.Color.AliceBlue
        Me.tbAuthor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbAuthor.Location = New System.Drawing.Point(148, 136)
        Me.tbAuthor.Name = "tbAuthor"
        Me.tbAuthor.ReadOnly = True
        Me.tbAuthor.Size = New System.Drawing.Size(238, 20)
        Me.tbAuthor.TabIndex = 13
        Me.tbAuthor.TabStop = False
        '
        'lblAuthor
        '
        Me.lblAuthor.Location = New System.Drawing.Point(3, 133)
        Me.lblAuthor.Name = "lblAuthor"
        Me.lblAuthor.Size = New System.Drawing.Size(139, 21)
        Me.lblAuthor.TabIndex = 12
        Me.lblAuthor.Text = "Created By"
        Me.lblAuthor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDateCreated
        '
        Me.lblDateCreated.Location = New System.Drawing.Point(3, 91)
        Me.lblDateCreated.Name = "lblDateCreated"
        Me.lblDateCreated.Size = New System.Drawing.Size(139, 21)
        Me.lblDateCreated.TabIndex = 7
        Me.lblDateCreated.Text = "Created on"
        Me.lblDateCreated.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbDateCreated
        '
        Me.tbDateCreated.BackColor = System.Drawing.Color.AliceBlue
        Me.tbDateCreated.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbDateCreated.Location = New System.Drawing.Point(148, 94)
        Me.tbDateCreated.Name = "tbDateCreated"
        Me.tbDateCreated.ReadOnly = True
        Me.tbDateCreated.Size = New System.Drawing.Size(238, 20)
        Me.tbDateCreated.TabIndex = 8
        Me.tbDateCreated.TabStop = False
        '
        'lblModified
        '
        Me.lblModified.Location = New System.Drawing.Point(3, 112)
        Me.lblModified.Name = "lblModified"
        Me.lblModified.Size = New System.Drawing.Size(139, 21)
        Me.lblModified.TabIndex = 9
        Me.lblModified.Text = "Last Modified"
        Me.lblModified.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbLastModified
        '
        Me.tbLastModified.BackColor = System.Drawing.Color.AliceBlue
        Me.tbLastModified.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbLastModified.Location = New System.Drawing.Point(148, 115)
        Me.tbLastModified.Name = "tbLastModified"
        Me.tbLastModified.ReadOnly = True
        Me.tbLastModified.Size = New System.Drawing.Size(238, 20)
        Me.tbLastModified.TabIndex = 10
        Me.tbLastModified.TabStop = False
        '
        'tlpKBInfo
        '
        Me.tlpKBInfo.ColumnCount = 4
        Me.tlpKBInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 145.0!))
        Me.tlpKBInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKBInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tlpKBInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpKBInfo.Controls.Add(Me.tbLastModifiedBy, 1, 6)
        Me.tlpKBInfo.Controls.Add(Me.panelTop, 3, 11)
        Me.tlpKBInfo.Controls.Add(Me.panelSharePointSite, 1, 0)
        Me.tlpKBInfo.Controls.Add(Me.lblSPSite, 0, 0)
        Me.tlpKBInfo.Controls.Add(Me.panelCustomFields, 0, 10)
        Me.tlpKBInfo.Controls.Add(Me.txtID, 1, 2)
        Me.tlpKBInfo.Controls.Add(Me.lblID, 0, 2)
        Me.tlpKBInfo.Controls.Add(Me.tbKBNumber, 0, 1)
        Me.tlpKBInfo.Controls.Add(Me.cbEditSolution, 3, 2)
        Me.tlpKBInfo.Controls.Add(Me.cbSaveDraft, 3, 4)
        Me.tlpKBInfo.Controls.Add(Me.cbPublishKB, 3, 6)
        Me.tlpKBInfo.Controls.Add(Me.cbDeleteKB, 3, 8)
        Me.tlpKBInfo.Controls.Add(Me.tblForms, 3, 1)
        Me.tlpKBInfo.Controls.Add(Me.cbExit, 3, 9)
        Me.tlpKBInfo.Controls.Add(Me.lblAMT, 3, 12)
        Me.tlpKBInfo.Controls.Add(Me.lblDateCreated, 0, 3)
        Me.tlpKBInfo.Controls.Add(Me.tbDateCreated, 1, 3)
        Me.tlpKBInfo.Controls.Add(Me.lblModified, 0, 4)
        Me.tlpKBInfo.Controls.Add(Me.tbLastModified, 1, 4)
        Me.tlpKBInfo.Controls.Add(Me.lblAuthor, 0, 5)
        Me.tlpKBInfo.Controls.Add(Me.lblLastModifiedBy, 0, 6)
        Me.tlpKBInfo.Controls.Add(Me.lblProblemCategory, 0, 7)
        Me.tlpKBInfo.Controls.Add(Me.cboCategory, 1, 7)
        Me.tlpKBInfo.Controls.Add(Me.lblProblemType, 0, 8)
        Me.tlpKBInfo.Controls.Add(Me.cboType, 1, 8)
        Me.tlpKBInfo.Controls.Add(Me.chkNotReadyForUse, 1, 9)
        Me.tlpKBInfo.Controls.Add(Me.tbAuthor, 1, 5)
        Me.tlpKBInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpKBInfo.Location = New System.Drawing.Point(0, 0)
        Me.tlpKBInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpKBInfo.Name = "tlpKBInfo"
        Me.tlpKBInfo.RowCount = 13
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.tlpKBInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpKBInfo.Size = New System.Drawing.Size(549, 630)
        Me.tlpKBInfo.TabIndex = 0
        '
        'panelTop
        '
        Me.panelTop.Controls.Add(Me.picAMT)
        Me.panelTop.Controls.Add(Me.picMy)
        Me.panelTop.Location = New System.Drawing.Point(399, 525)
        Me.panelTop.Margin = New System.Windows.Forms.Padding(0)
        Me.panelTop.Name = "panelTop"
        Me.panelTop.Size = New System.Drawing.Size(150, 82)
        Me.panelTop.TabIndex = 25
        '
        'picMy
        '
        Me.picMy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picMy.Location = New System.Drawing.Point(0, 0)
        Me.picMy.Name = "picMy"
        Me.picMy.Size = New System.Drawing.Size(150, 82)
        Me.picMy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picMy.TabIndex = 79
        Me.picMy.TabStop = False
        Me.picMy.Visible = False
        '
        'panelSharePointSite
        '
        Me.tlpKBInfo.SetColumnSpan(Me.panelSharePointSite, 3)
        Me.panelSharePointSite.Controls.Add(Me.txtSite)
        Me.panelSharePointSite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelSharePointSite.Location = New System.Drawing.Point(145, 3)
        Me.panelSharePointSite.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.panelSharePointSite.Name = "panelSharePointSite"
        Me.panelSharePointSite.Size = New System.Drawing.Size(401, 27)
        Me.panelSharePointSite.TabIndex = 1
        '
        'txtSite
        '
        Me.txtSite.BackColor = System.Drawing.Color.AliceBlue
        Me.txtSite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSite.Location = New System.Drawing.Point(0, 0)
        Me.txtSite.Name = "txtSite"
        Me.txtSite.ReadOnly = True
        Me.txtSite.Size = New System.Drawing.Size(401, 20)
        Me.txtSite.TabIndex = 0
        '
        'lblSPSite
        '
        Me.lblSPSite.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblSPSite.Location = New System.Drawing.Point(37, 0)
        Me.lblSPSite.Name = "lblSPSite"
        Me.lblSPSite.Size = New System.Drawing.Size(105, 30)
        Me.lblSPSite.TabIndex = 0
        Me.lblSPSite.Text = "KB Folder"
        Me.lblSPSite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panelCustomFields
        '
        Me.tlpKBInfo.SetColumnSpan(Me.panelCustomFields, 2)
        Me.panelCustomFields.Controls.Add(Me.picNoCF)
        Me.panelCustomFields.Controls.Add(Me.fps)
        Me.panelCustomFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelCustomFields.Location = New System.Drawing.Point(3, 250)
        Me.panelCustomFields.Name = "panelCustomFields"
        Me.panelCustomFields.Size = New System.Drawing.Size(383, 272)
        Me.panelCustomFields.TabIndex = 24
        '
        'picNoCF
        '
        Me.picNoCF.Controls.Add(Me.lbCF)
        Me.picNoCF.Controls.Add(Me.lblNoCustomFields)
        Me.picNoCF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picNoCF.Location = New System.Drawing.Point(0, 0)
        Me.picNoCF.Name = "picNoCF"
        Me.picNoCF.Size = New System.Drawing.Size(383, 272)
        Me.picNoCF.TabIndex = 0
        Me.picNoCF.TabStop = False
        Me.picNoCF.Visible = False
        '
        'lbCF
        '
        Me.lbCF.Location = New System.Drawing.Point(6, 41)
        Me.lbCF.Name = "lbCF"
        Me.lbCF.Size = New System.Drawing.Size(334, 20)
        Me.lbCF.TabIndex = 1
        Me.lbCF.TabStop = True
        Me.lbCF.Text = "Add Custom Fields ..."
        Me.lbCF.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblNoCustomFields
        '
        Me.lblNoCustomFields.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoCustomFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNoCustomFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoCustomFields.ForeColor = System.Drawing.Color.DarkGray
        Me.lblNoCustomFields.Location = New System.Drawing.Point(3, 16)
        Me.lblNoCustomFields.Name = "lblNoCustomFields"
        Me.lblNoCustomFields.Size = New System.Drawing.Size(377, 253)
        Me.lblNoCustomFields.TabIndex = 0
        Me.lblNoCustomFields.Text = "There are no custom fields defined or mapped for "
        Me.lblNoCustomFields.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'fps
        '
        Me.fps.AccessibleDescription = ""
        Me.fps.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.fps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fps.Location = New System.Drawing.Point(0, 0)
        Me.fps.Name = "fps"
        Me.fps.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fps_Sheet1})
        Me.fps.Size = New System.Drawing.Size(383, 272)
        Me.fps.TabIndex = 1
        Me.fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'fps_Sheet1
        '
        Me.fps_Sheet1.Reset()
        Me.fps_Sheet1.SheetName = "Sheet1"
        '
        'txtID
        '
        Me.txtID.BackColor = System.Drawing.Color.AliceBlue
        Me.txtID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtID.Location = New System.Drawing.Point(148, 73)
        Me.txtID.Name = "txtID"
        Me.txtID.ReadOnly = True
        Me.txtID.Size = New System.Drawing.Size(238, 20)
        Me.txtID.TabIndex = 5
        Me.txtID.TabStop = False
        '
        'lblID
        '
        Me.lblID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblID.Location = New System.Drawing.Point(3, 70)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(139, 21)
        Me.lblID.TabIndex = 4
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
        Me.tblForms.Location = New System.Drawing.Point(399, 32)
        Me.tblForms.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tblForms.Name = "tblForms"
        Me.tblForms.RowCount = 1
        Me.tblForms.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblForms.Size = New System.Drawing.Size(145, 25)
        Me.tblForms.TabIndex = 3
        '
        'cbRight
        '
        Me.cbRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbRight.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbRight.ImageKey = "FormRight"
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
        Me.cbLeft.ImageKey = "FormLeft"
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
        'chkNotReadyForUse
        '
        Me.chkNotReadyForUse.AutoSize = True
        Me.chkNotReadyForUse.Location = New System.Drawing.Point(148, 226)
        Me.chkNotReadyForUse.Name = "chkNotReadyForUse"
        Me.chkNotReadyForUse.Size = New System.Drawing.Size(117, 17)
        Me.chkNotReadyForUse.TabIndex = 22
        Me.chkNotReadyForUse.Text = "Not Ready For Use"
        Me.chkNotReadyForUse.UseVisualStyleBackColor = True
        '
        'adxKBForm
        '
        Me.ClientSize = New System.Drawing.Size(549, 630)
        Me.Controls.Add(Me.tlpKBInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "adxKBForm"
        Me.Text = "adxKBForm"
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpKBInfo.ResumeLayout(False)
        Me.tlpKBInfo.PerformLayout()
        Me.panelTop.ResumeLayout(False)
        CType(Me.picMy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelSharePointSite.ResumeLayout(False)
        Me.panelSharePointSite.PerformLayout()
        Me.panelCustomFields.ResumeLayout(False)
        Me.picNoCF.ResumeLayout(False)
        CType(Me.fps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblForms.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblAMT As System.Windows.Forms.LinkLabel
    Friend WithEvents cbExit As System.Windows.Forms.Button
    Friend WithEvents cbPublishKB As System.Windows.Forms.Button
    Friend WithEvents cbEditSolution As System.Windows.Forms.Button
    Friend WithEvents cbSaveDraft As System.Windows.Forms.Button
    Friend WithEvents tbKBNumber As System.Windows.Forms.Label
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents lblProblemType As System.Windows.Forms.Label
    Friend WithEvents lblProblemCategory As System.Windows.Forms.Label
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents picAMT As System.Windows.Forms.PictureBox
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
    Friend WithEvents panelCustomFields As System.Windows.Forms.Panel
    Friend WithEvents picNoCF As System.Windows.Forms.GroupBox
    Friend WithEvents lbCF As System.Windows.Forms.LinkLabel
    Friend WithEvents lblNoCustomFields As System.Windows.Forms.Label
    Friend WithEvents fps As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fps_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents lblSPSite As System.Windows.Forms.Label
    Friend WithEvents panelSharePointSite As System.Windows.Forms.Panel
    Friend WithEvents txtSite As System.Windows.Forms.TextBox
    Friend WithEvents panelTop As System.Windows.Forms.Panel
    Friend WithEvents picMy As System.Windows.Forms.PictureBox
    Friend WithEvents chkNotReadyForUse As System.Windows.Forms.CheckBox

End Class
