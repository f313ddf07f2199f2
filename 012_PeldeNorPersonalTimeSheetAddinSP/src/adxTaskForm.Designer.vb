<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class adxTaskForm
    Inherits AddinExpress.OL.ADXOlForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(adxTaskForm))
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboMinutes = New System.Windows.Forms.ComboBox()
        Me.txtHours = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.fps = New FarPoint.Win.Spread.FpSpread()
        Me.fps_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.cboActivity = New System.Windows.Forms.ComboBox()
        Me.cboProject = New System.Windows.Forms.ComboBox()
        Me.lblActivity = New System.Windows.Forms.Label()
        Me.lblProject = New System.Windows.Forms.Label()
        Me.tlpTimeSheet = New System.Windows.Forms.TableLayoutPanel()
        Me.panelTop = New System.Windows.Forms.Panel()
        Me.lblPublished = New System.Windows.Forms.Label()
        Me.tblForms = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.ilTimeSheet = New System.Windows.Forms.ImageList(Me.components)
        Me.cbRight = New System.Windows.Forms.RadioButton()
        Me.cbLeft = New System.Windows.Forms.RadioButton()
        Me.panelBillableHours = New System.Windows.Forms.Panel()
        Me.cbDelete = New System.Windows.Forms.Button()
        Me.cbOpen = New System.Windows.Forms.Button()
        Me.cbUnlink = New System.Windows.Forms.Button()
        Me.cbWithdraw = New System.Windows.Forms.Button()
        Me.cbPublish = New System.Windows.Forms.Button()
        Me.cbSave = New System.Windows.Forms.Button()
        Me.lblTimeSheetID = New System.Windows.Forms.Label()
        Me.picAMT = New System.Windows.Forms.PictureBox()
        Me.lblCustomFields = New System.Windows.Forms.Label()
        Me.timerRefresh = New System.Windows.Forms.Timer(Me.components)
        CType(Me.fps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpTimeSheet.SuspendLayout()
        Me.panelTop.SuspendLayout()
        Me.tblForms.SuspendLayout()
        Me.panelBillableHours.SuspendLayout()
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(149, 189)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(260, 16)
        Me.lblWarning.TabIndex = 101
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(354, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 99
        Me.Label3.Text = "minutes"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(235, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 98
        Me.Label2.Text = "hours"
        '
        'cboMinutes
        '
        Me.cboMinutes.FormattingEnabled = True
        Me.cboMinutes.Location = New System.Drawing.Point(283, 1)
        Me.cboMinutes.Name = "cboMinutes"
        Me.cboMinutes.Size = New System.Drawing.Size(65, 21)
        Me.cboMinutes.TabIndex = 97
        '
        'txtHours
        '
        Me.txtHours.Location = New System.Drawing.Point(139, 1)
        Me.txtHours.Name = "txtHours"
        Me.txtHours.Size = New System.Drawing.Size(90, 20)
        Me.txtHours.TabIndex = 96
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(5, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 20)
        Me.Label4.TabIndex = 95
        Me.Label4.Text = "Billable Hours"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'fps
        '
        Me.fps.AccessibleDescription = ""
        Me.fps.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fps.Location = New System.Drawing.Point(3, 218)
        Me.fps.Name = "fps"
        Me.fps.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fps_Sheet1})
        Me.fps.Size = New System.Drawing.Size(453, 492)
        Me.fps.TabIndex = 92
        Me.fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'fps_Sheet1
        '
        Me.fps_Sheet1.Reset()
        Me.fps_Sheet1.SheetName = "Sheet1"
        '
        'cboActivity
        '
        Me.cboActivity.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboActivity.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboActivity.FormattingEnabled = True
        Me.cboActivity.Location = New System.Drawing.Point(148, 141)
        Me.cboActivity.Name = "cboActivity"
        Me.cboActivity.Size = New System.Drawing.Size(261, 21)
        Me.cboActivity.Sorted = True
        Me.cboActivity.TabIndex = 89
        '
        'cboProject
        '
        Me.cboProject.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProject.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProject.FormattingEnabled = True
        Me.cboProject.Location = New System.Drawing.Point(148, 118)
        Me.cboProject.Name = "cboProject"
        Me.cboProject.Size = New System.Drawing.Size(261, 21)
        Me.cboProject.Sorted = True
        Me.cboProject.TabIndex = 88
        '
        'lblActivity
        '
        Me.lblActivity.BackColor = System.Drawing.Color.Transparent
        Me.lblActivity.Location = New System.Drawing.Point(3, 140)
        Me.lblActivity.Name = "lblActivity"
        Me.lblActivity.Size = New System.Drawing.Size(144, 21)
        Me.lblActivity.TabIndex = 87
        Me.lblActivity.Text = "Activity"
        Me.lblActivity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProject
        '
        Me.lblProject.BackColor = System.Drawing.Color.Transparent
        Me.lblProject.Location = New System.Drawing.Point(2, 117)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Size = New System.Drawing.Size(144, 21)
        Me.lblProject.TabIndex = 86
        Me.lblProject.Text = "Project"
        Me.lblProject.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpTimeSheet
        '
        Me.tlpTimeSheet.BackColor = System.Drawing.Color.Transparent
        Me.tlpTimeSheet.ColumnCount = 1
        Me.tlpTimeSheet.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTimeSheet.Controls.Add(Me.panelTop, 0, 0)
        Me.tlpTimeSheet.Controls.Add(Me.fps, 0, 1)
        Me.tlpTimeSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTimeSheet.Location = New System.Drawing.Point(0, 0)
        Me.tlpTimeSheet.Name = "tlpTimeSheet"
        Me.tlpTimeSheet.RowCount = 2
        Me.tlpTimeSheet.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 215.0!))
        Me.tlpTimeSheet.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTimeSheet.Size = New System.Drawing.Size(459, 713)
        Me.tlpTimeSheet.TabIndex = 102
        '
        'panelTop
        '
        Me.panelTop.BackColor = System.Drawing.Color.Transparent
        Me.panelTop.Controls.Add(Me.lblPublished)
        Me.panelTop.Controls.Add(Me.tblForms)
        Me.panelTop.Controls.Add(Me.panelBillableHours)
        Me.panelTop.Controls.Add(Me.cbDelete)
        Me.panelTop.Controls.Add(Me.cbOpen)
        Me.panelTop.Controls.Add(Me.cbUnlink)
        Me.panelTop.Controls.Add(Me.cbWithdraw)
        Me.panelTop.Controls.Add(Me.cbPublish)
        Me.panelTop.Controls.Add(Me.cbSave)
        Me.panelTop.Controls.Add(Me.lblTimeSheetID)
        Me.panelTop.Controls.Add(Me.picAMT)
        Me.panelTop.Controls.Add(Me.lblCustomFields)
        Me.panelTop.Controls.Add(Me.lblWarning)
        Me.panelTop.Controls.Add(Me.lblProject)
        Me.panelTop.Controls.Add(Me.lblActivity)
        Me.panelTop.Controls.Add(Me.cboProject)
        Me.panelTop.Controls.Add(Me.cboActivity)
        Me.panelTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelTop.Location = New System.Drawing.Point(3, 3)
        Me.panelTop.Name = "panelTop"
        Me.panelTop.Size = New System.Drawing.Size(453, 209)
        Me.panelTop.TabIndex = 103
        '
        'lblPublished
        '
        Me.lblPublished.AutoEllipsis = True
        Me.lblPublished.ForeColor = System.Drawing.Color.Green
        Me.lblPublished.Location = New System.Drawing.Point(150, 90)
        Me.lblPublished.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lblPublished.Name = "lblPublished"
        Me.lblPublished.Size = New System.Drawing.Size(300, 20)
        Me.lblPublished.TabIndex = 122
        Me.lblPublished.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tblForms
        '
        Me.tblForms.ColumnCount = 3
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblForms.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblForms.Controls.Add(Me.cmdCopy, 2, 0)
        Me.tblForms.Controls.Add(Me.cbRight, 1, 0)
        Me.tblForms.Controls.Add(Me.cbLeft, 0, 0)
        Me.tblForms.Location = New System.Drawing.Point(3, 85)
        Me.tblForms.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.tblForms.Name = "tblForms"
        Me.tblForms.RowCount = 1
        Me.tblForms.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblForms.Size = New System.Drawing.Size(147, 25)
        Me.tblForms.TabIndex = 121
        '
        'cmdCopy
        '
        Me.cmdCopy.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCopy.ImageKey = "duplicate"
        Me.cmdCopy.ImageList = Me.ilTimeSheet
        Me.cmdCopy.Location = New System.Drawing.Point(52, 0)
        Me.cmdCopy.Margin = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(94, 24)
        Me.cmdCopy.TabIndex = 122
        Me.cmdCopy.Text = "Duplicate"
        Me.cmdCopy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'ilTimeSheet
        '
        Me.ilTimeSheet.ImageStream = CType(resources.GetObject("ilTimeSheet.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilTimeSheet.TransparentColor = System.Drawing.Color.White
        Me.ilTimeSheet.Images.SetKeyName(0, "printer.bmp")
        Me.ilTimeSheet.Images.SetKeyName(1, "save.gif")
        Me.ilTimeSheet.Images.SetKeyName(2, "time")
        Me.ilTimeSheet.Images.SetKeyName(3, "browser")
        Me.ilTimeSheet.Images.SetKeyName(4, "database-add.png")
        Me.ilTimeSheet.Images.SetKeyName(5, "database-delete.png")
        Me.ilTimeSheet.Images.SetKeyName(6, "database-edit.png")
        Me.ilTimeSheet.Images.SetKeyName(7, "link-break.png")
        Me.ilTimeSheet.Images.SetKeyName(8, "edit-delete-6.png")
        Me.ilTimeSheet.Images.SetKeyName(9, "duplicate")
        Me.ilTimeSheet.Images.SetKeyName(10, "Left")
        Me.ilTimeSheet.Images.SetKeyName(11, "Right")
        '
        'cbRight
        '
        Me.cbRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbRight.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbRight.ImageKey = "Right"
        Me.cbRight.ImageList = Me.ilTimeSheet
        Me.cbRight.Location = New System.Drawing.Point(26, 0)
        Me.cbRight.Margin = New System.Windows.Forms.Padding(0)
        Me.cbRight.Name = "cbRight"
        Me.cbRight.Size = New System.Drawing.Size(25, 23)
        Me.cbRight.TabIndex = 1
        Me.cbRight.TabStop = True
        Me.cbRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbRight.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbRight.UseVisualStyleBackColor = True
        '
        'cbLeft
        '
        Me.cbLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbLeft.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbLeft.ImageKey = "Left"
        Me.cbLeft.ImageList = Me.ilTimeSheet
        Me.cbLeft.Location = New System.Drawing.Point(0, 0)
        Me.cbLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.cbLeft.Name = "cbLeft"
        Me.cbLeft.Size = New System.Drawing.Size(24, 23)
        Me.cbLeft.TabIndex = 0
        Me.cbLeft.TabStop = True
        Me.cbLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbLeft.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbLeft.UseVisualStyleBackColor = True
        '
        'panelBillableHours
        '
        Me.panelBillableHours.Controls.Add(Me.Label3)
        Me.panelBillableHours.Controls.Add(Me.Label4)
        Me.panelBillableHours.Controls.Add(Me.txtHours)
        Me.panelBillableHours.Controls.Add(Me.cboMinutes)
        Me.panelBillableHours.Controls.Add(Me.Label2)
        Me.panelBillableHours.Location = New System.Drawing.Point(9, 165)
        Me.panelBillableHours.Name = "panelBillableHours"
        Me.panelBillableHours.Size = New System.Drawing.Size(400, 24)
        Me.panelBillableHours.TabIndex = 120
        '
        'cbDelete
        '
        Me.cbDelete.ImageKey = "edit-delete-6.png"
        Me.cbDelete.ImageList = Me.ilTimeSheet
        Me.cbDelete.Location = New System.Drawing.Point(152, 61)
        Me.cbDelete.Name = "cbDelete"
        Me.cbDelete.Size = New System.Drawing.Size(33, 24)
        Me.cbDelete.TabIndex = 119
        Me.cbDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbDelete.UseVisualStyleBackColor = True
        '
        'cbOpen
        '
        Me.cbOpen.ImageKey = "browser"
        Me.cbOpen.ImageList = Me.ilTimeSheet
        Me.cbOpen.Location = New System.Drawing.Point(310, 61)
        Me.cbOpen.Name = "cbOpen"
        Me.cbOpen.Size = New System.Drawing.Size(140, 24)
        Me.cbOpen.TabIndex = 117
        Me.cbOpen.Text = "Open"
        Me.cbOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbOpen.UseVisualStyleBackColor = True
        '
        'cbUnlink
        '
        Me.cbUnlink.ImageKey = "link-break.png"
        Me.cbUnlink.ImageList = Me.ilTimeSheet
        Me.cbUnlink.Location = New System.Drawing.Point(188, 61)
        Me.cbUnlink.Name = "cbUnlink"
        Me.cbUnlink.Size = New System.Drawing.Size(118, 24)
        Me.cbUnlink.TabIndex = 116
        Me.cbUnlink.Text = "Unlink"
        Me.cbUnlink.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbUnlink.UseVisualStyleBackColor = True
        '
        'cbWithdraw
        '
        Me.cbWithdraw.ImageKey = "database-delete.png"
        Me.cbWithdraw.ImageList = Me.ilTimeSheet
        Me.cbWithdraw.Location = New System.Drawing.Point(310, 34)
        Me.cbWithdraw.Name = "cbWithdraw"
        Me.cbWithdraw.Size = New System.Drawing.Size(140, 24)
        Me.cbWithdraw.TabIndex = 115
        Me.cbWithdraw.Text = "Withdraw"
        Me.cbWithdraw.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbWithdraw.UseVisualStyleBackColor = True
        '
        'cbPublish
        '
        Me.cbPublish.ImageKey = "database-add.png"
        Me.cbPublish.ImageList = Me.ilTimeSheet
        Me.cbPublish.Location = New System.Drawing.Point(188, 34)
        Me.cbPublish.Name = "cbPublish"
        Me.cbPublish.Size = New System.Drawing.Size(118, 24)
        Me.cbPublish.TabIndex = 114
        Me.cbPublish.Text = "Publish"
        Me.cbPublish.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbPublish.UseVisualStyleBackColor = True
        '
        'cbSave
        '
        Me.cbSave.ImageKey = "save.gif"
        Me.cbSave.ImageList = Me.ilTimeSheet
        Me.cbSave.Location = New System.Drawing.Point(152, 34)
        Me.cbSave.Name = "cbSave"
        Me.cbSave.Size = New System.Drawing.Size(33, 24)
        Me.cbSave.TabIndex = 113
        Me.cbSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbSave.UseVisualStyleBackColor = True
        '
        'lblTimeSheetID
        '
        Me.lblTimeSheetID.BackColor = System.Drawing.Color.Transparent
        Me.lblTimeSheetID.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblTimeSheetID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTimeSheetID.Location = New System.Drawing.Point(152, 8)
        Me.lblTimeSheetID.Name = "lblTimeSheetID"
        Me.lblTimeSheetID.Size = New System.Drawing.Size(291, 23)
        Me.lblTimeSheetID.TabIndex = 105
        Me.lblTimeSheetID.Text = "TimeSheet ID"
        Me.lblTimeSheetID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picAMT
        '
        Me.picAMT.Image = CType(resources.GetObject("picAMT.Image"), System.Drawing.Image)
        Me.picAMT.Location = New System.Drawing.Point(3, 3)
        Me.picAMT.Name = "picAMT"
        Me.picAMT.Size = New System.Drawing.Size(144, 82)
        Me.picAMT.TabIndex = 104
        Me.picAMT.TabStop = False
        '
        'lblCustomFields
        '
        Me.lblCustomFields.Location = New System.Drawing.Point(3, 189)
        Me.lblCustomFields.Name = "lblCustomFields"
        Me.lblCustomFields.Size = New System.Drawing.Size(143, 20)
        Me.lblCustomFields.TabIndex = 102
        Me.lblCustomFields.Text = "Additional Fields"
        Me.lblCustomFields.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'timerRefresh
        '
        Me.timerRefresh.Interval = 2000
        '
        'adxTaskForm
        '
        Me.ClientSize = New System.Drawing.Size(459, 713)
        Me.Controls.Add(Me.tlpTimeSheet)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "adxTaskForm"
        Me.Text = "TimeSheet Fields"
        CType(Me.fps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpTimeSheet.ResumeLayout(False)
        Me.panelTop.ResumeLayout(False)
        Me.tblForms.ResumeLayout(False)
        Me.panelBillableHours.ResumeLayout(False)
        Me.panelBillableHours.PerformLayout()
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboMinutes As System.Windows.Forms.ComboBox
    Friend WithEvents txtHours As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents fps As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fps_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cboActivity As System.Windows.Forms.ComboBox
    Friend WithEvents cboProject As System.Windows.Forms.ComboBox
    Friend WithEvents lblActivity As System.Windows.Forms.Label
    Friend WithEvents lblProject As System.Windows.Forms.Label
    Friend WithEvents tlpTimeSheet As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents panelTop As System.Windows.Forms.Panel
    Friend WithEvents lblCustomFields As System.Windows.Forms.Label
    Friend WithEvents lblTimeSheetID As System.Windows.Forms.Label
    Friend WithEvents picAMT As System.Windows.Forms.PictureBox
    Friend WithEvents ilTimeSheet As System.Windows.Forms.ImageList
    Friend WithEvents cbOpen As System.Windows.Forms.Button
    Friend WithEvents cbUnlink As System.Windows.Forms.Button
    Friend WithEvents cbWithdraw As System.Windows.Forms.Button
    Friend WithEvents cbPublish As System.Windows.Forms.Button
    Friend WithEvents cbSave As System.Windows.Forms.Button
    Friend WithEvents timerRefresh As System.Windows.Forms.Timer
    Friend WithEvents cbDelete As System.Windows.Forms.Button
    Friend WithEvents panelBillableHours As System.Windows.Forms.Panel
    Friend WithEvents tblForms As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents cbRight As System.Windows.Forms.RadioButton
    Friend WithEvents cbLeft As System.Windows.Forms.RadioButton
    Friend WithEvents lblPublished As System.Windows.Forms.Label
End Class
