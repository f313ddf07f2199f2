<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class adxAppointmentFormSP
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(adxAppointmentFormSP))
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
        Me.lblSite = New System.Windows.Forms.LinkLabel()
        Me.tlpTop = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPublished = New System.Windows.Forms.Label()
        Me.cbSave = New System.Windows.Forms.Button()
        Me.ilTimeSheet = New System.Windows.Forms.ImageList(Me.components)
        Me.panelBillableHours = New System.Windows.Forms.Panel()
        Me.lblTimeSheetID = New System.Windows.Forms.Label()
        Me.cbPublish = New System.Windows.Forms.Button()
        Me.cbWithdraw = New System.Windows.Forms.Button()
        Me.cbUnlink = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cbDelete = New System.Windows.Forms.Button()
        Me.lblCustomFields = New System.Windows.Forms.Label()
        Me.tlpBottom = New System.Windows.Forms.TableLayoutPanel()
        Me.tblForms = New System.Windows.Forms.TableLayoutPanel()
        Me.cbRight = New System.Windows.Forms.RadioButton()
        Me.cbLeft = New System.Windows.Forms.RadioButton()
        Me.picAMT = New System.Windows.Forms.PictureBox()
        Me.timerRefresh = New System.Windows.Forms.Timer(Me.components)
        CType(Me.fps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpTimeSheet.SuspendLayout()
        Me.tlpTop.SuspendLayout()
        Me.panelBillableHours.SuspendLayout()
        Me.tlpBottom.SuspendLayout()
        Me.tblForms.SuspendLayout()
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblWarning
        '
        Me.tlpTop.SetColumnSpan(Me.lblWarning, 3)
        Me.lblWarning.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(3, 102)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(394, 22)
        Me.lblWarning.TabIndex = 101
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(203, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 99
        Me.Label3.Text = "minutes"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(80, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 98
        Me.Label2.Text = "hours"
        '
        'cboMinutes
        '
        Me.cboMinutes.FormattingEnabled = True
        Me.cboMinutes.Location = New System.Drawing.Point(132, 2)
        Me.cboMinutes.Name = "cboMinutes"
        Me.cboMinutes.Size = New System.Drawing.Size(65, 21)
        Me.cboMinutes.TabIndex = 97
        '
        'txtHours
        '
        Me.txtHours.Location = New System.Drawing.Point(2, 2)
        Me.txtHours.Name = "txtHours"
        Me.txtHours.Size = New System.Drawing.Size(72, 20)
        Me.txtHours.TabIndex = 96
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(3, 174)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 27)
        Me.Label4.TabIndex = 95
        Me.Label4.Text = "Billable Hours"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'fps
        '
        Me.fps.AccessibleDescription = "" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fps.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fps.Location = New System.Drawing.Point(3, 223)
        Me.fps.Name = "fps"
        Me.fps.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fps_Sheet1})
        Me.fps.Size = New System.Drawing.Size(394, 382)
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
        Me.tlpTop.SetColumnSpan(Me.cboActivity, 2)
        Me.cboActivity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboActivity.FormattingEnabled = True
        Me.cboActivity.Location = New System.Drawing.Point(135, 149)
        Me.cboActivity.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.cboActivity.Name = "cboActivity"
        Me.cboActivity.Size = New System.Drawing.Size(263, 21)
        Me.cboActivity.Sorted = True
        Me.cboActivity.TabIndex = 89
        '
        'cboProject
        '
        Me.cboProject.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProject.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.tlpTop.SetColumnSpan(Me.cboProject, 2)
        Me.cboProject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboProject.FormattingEnabled = True
        Me.cboProject.Location = New System.Drawing.Point(135, 124)
        Me.cboProject.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.cboProject.Name = "cboProject"
        Me.cboProject.Size = New System.Drawing.Size(263, 21)
        Me.cboProject.Sorted = True
        Me.cboProject.TabIndex = 88
        '
        'lblActivity
        '
        Me.lblActivity.BackColor = System.Drawing.Color.Transparent
        Me.lblActivity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActivity.Location = New System.Drawing.Point(3, 149)
        Me.lblActivity.Name = "lblActivity"
        Me.lblActivity.Size = New System.Drawing.Size(127, 25)
        Me.lblActivity.TabIndex = 87
        Me.lblActivity.Text = "Activity"
        Me.lblActivity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProject
        '
        Me.lblProject.BackColor = System.Drawing.Color.Transparent
        Me.lblProject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProject.Location = New System.Drawing.Point(3, 124)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Size = New System.Drawing.Size(127, 25)
        Me.lblProject.TabIndex = 86
        Me.lblProject.Text = "Project"
        Me.lblProject.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpTimeSheet
        '
        Me.tlpTimeSheet.BackColor = System.Drawing.Color.Transparent
        Me.tlpTimeSheet.ColumnCount = 1
        Me.tlpTimeSheet.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTimeSheet.Controls.Add(Me.lblSite, 0, 4)
        Me.tlpTimeSheet.Controls.Add(Me.tlpTop, 0, 0)
        Me.tlpTimeSheet.Controls.Add(Me.lblCustomFields, 0, 1)
        Me.tlpTimeSheet.Controls.Add(Me.tlpBottom, 0, 3)
        Me.tlpTimeSheet.Controls.Add(Me.fps, 0, 2)
        Me.tlpTimeSheet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTimeSheet.Location = New System.Drawing.Point(0, 0)
        Me.tlpTimeSheet.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpTimeSheet.Name = "tlpTimeSheet"
        Me.tlpTimeSheet.RowCount = 5
        Me.tlpTimeSheet.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.tlpTimeSheet.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpTimeSheet.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTimeSheet.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.tlpTimeSheet.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpTimeSheet.Size = New System.Drawing.Size(400, 713)
        Me.tlpTimeSheet.TabIndex = 102
        '
        'lblSite
        '
        Me.lblSite.AutoSize = True
        Me.lblSite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSite.Location = New System.Drawing.Point(3, 693)
        Me.lblSite.Name = "lblSite"
        Me.lblSite.Size = New System.Drawing.Size(394, 20)
        Me.lblSite.TabIndex = 115
        Me.lblSite.TabStop = True
        Me.lblSite.Text = "www.peldenor.example"
        Me.lblSite.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpTop
        '
        Me.tlpTop.ColumnCount = 3
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33332!))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.tlpTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.tlpTop.Controls.Add(Me.lblPublished, 0, 1)
        Me.tlpTop.Controls.Add(Me.cbSave, 2, 2)
        Me.tlpTop.Controls.Add(Me.panelBillableHours, 1, 7)
        Me.tlpTop.Controls.Add(Me.Label4, 0, 7)
        Me.tlpTop.Controls.Add(Me.cboActivity, 1, 6)
        Me.tlpTop.Controls.Add(Me.lblTimeSheetID, 0, 0)
        Me.tlpTop.Controls.Add(Me.cbPublish, 0, 2)
        Me.tlpTop.Controls.Add(Me.cboProject, 1, 5)
        Me.tlpTop.Controls.Add(Me.lblActivity, 0, 6)
        Me.tlpTop.Controls.Add(Me.lblProject, 0, 5)
        Me.tlpTop.Controls.Add(Me.lblWarning, 0, 4)
        Me.tlpTop.Controls.Add(Me.cbWithdraw, 1, 3)
        Me.tlpTop.Controls.Add(Me.cbUnlink, 0, 3)
        Me.tlpTop.Controls.Add(Me.cmdCopy, 1, 2)
        Me.tlpTop.Controls.Add(Me.cbDelete, 2, 3)
        Me.tlpTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTop.Location = New System.Drawing.Point(0, 0)
        Me.tlpTop.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpTop.Name = "tlpTop"
        Me.tlpTop.RowCount = 9
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.tlpTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpTop.Size = New System.Drawing.Size(400, 200)
        Me.tlpTop.TabIndex = 104
        '
        'lblPublished
        '
        Me.lblPublished.AutoEllipsis = True
        Me.tlpTop.SetColumnSpan(Me.lblPublished, 3)
        Me.lblPublished.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPublished.ForeColor = System.Drawing.Color.Green
        Me.lblPublished.Location = New System.Drawing.Point(3, 30)
        Me.lblPublished.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lblPublished.Name = "lblPublished"
        Me.lblPublished.Size = New System.Drawing.Size(394, 17)
        Me.lblPublished.TabIndex = 115
        Me.lblPublished.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbSave
        '
        Me.cbSave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSave.ImageKey = "save.gif"
        Me.cbSave.ImageList = Me.ilTimeSheet
        Me.cbSave.Location = New System.Drawing.Point(266, 50)
        Me.cbSave.Margin = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.cbSave.Name = "cbSave"
        Me.cbSave.Size = New System.Drawing.Size(133, 25)
        Me.cbSave.TabIndex = 113
        Me.cbSave.Text = "Save"
        Me.cbSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbSave.UseVisualStyleBackColor = True
        '
        'ilTimeSheet
        '
        Me.ilTimeSheet.ImageStream = CType(resources.GetObject("ilTimeSheet.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilTimeSheet.TransparentColor = System.Drawing.Color.White
        Me.ilTimeSheet.Images.SetKeyName(0, "save.gif")
        Me.ilTimeSheet.Images.SetKeyName(1, "database-add.png")
        Me.ilTimeSheet.Images.SetKeyName(2, "database-delete.png")
        Me.ilTimeSheet.Images.SetKeyName(3, "database-edit.png")
        Me.ilTimeSheet.Images.SetKeyName(4, "link-break.png")
        Me.ilTimeSheet.Images.SetKeyName(5, "edit-delete-6.png")
        Me.ilTimeSheet.Images.SetKeyName(6, "Left")
        Me.ilTimeSheet.Images.SetKeyName(7, "Right")
        Me.ilTimeSheet.Images.SetKeyName(8, "copy")
        '
        'panelBillableHours
        '
        Me.tlpTop.SetColumnSpan(Me.panelBillableHours, 2)
        Me.panelBillableHours.Controls.Add(Me.Label3)
        Me.panelBillableHours.Controls.Add(Me.txtHours)
        Me.panelBillableHours.Controls.Add(Me.cboMinutes)
        Me.panelBillableHours.Controls.Add(Me.Label2)
        Me.panelBillableHours.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelBillableHours.Location = New System.Drawing.Point(133, 175)
        Me.panelBillableHours.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.panelBillableHours.Name = "panelBillableHours"
        Me.panelBillableHours.Size = New System.Drawing.Size(267, 26)
        Me.panelBillableHours.TabIndex = 118
        '
        'lblTimeSheetID
        '
        Me.lblTimeSheetID.BackColor = System.Drawing.Color.Transparent
        Me.tlpTop.SetColumnSpan(Me.lblTimeSheetID, 3)
        Me.lblTimeSheetID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTimeSheetID.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblTimeSheetID.ForeColor = System.Drawing.Color.Gray
        Me.lblTimeSheetID.Location = New System.Drawing.Point(3, 0)
        Me.lblTimeSheetID.Name = "lblTimeSheetID"
        Me.lblTimeSheetID.Size = New System.Drawing.Size(394, 30)
        Me.lblTimeSheetID.TabIndex = 105
        Me.lblTimeSheetID.Text = "TimeSheet ID"
        Me.lblTimeSheetID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbPublish
        '
        Me.cbPublish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbPublish.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbPublish.ImageKey = "database-add.png"
        Me.cbPublish.ImageList = Me.ilTimeSheet
        Me.cbPublish.Location = New System.Drawing.Point(0, 50)
        Me.cbPublish.Margin = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.cbPublish.Name = "cbPublish"
        Me.cbPublish.Size = New System.Drawing.Size(132, 25)
        Me.cbPublish.TabIndex = 114
        Me.cbPublish.Text = "Update"
        Me.cbPublish.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbPublish.UseVisualStyleBackColor = True
        '
        'cbWithdraw
        '
        Me.cbWithdraw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbWithdraw.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbWithdraw.ImageKey = "database-delete.png"
        Me.cbWithdraw.ImageList = Me.ilTimeSheet
        Me.cbWithdraw.Location = New System.Drawing.Point(133, 77)
        Me.cbWithdraw.Margin = New System.Windows.Forms.Padding(0, 1, 1, 0)
        Me.cbWithdraw.Name = "cbWithdraw"
        Me.cbWithdraw.Size = New System.Drawing.Size(132, 25)
        Me.cbWithdraw.TabIndex = 115
        Me.cbWithdraw.Text = "Withdraw"
        Me.cbWithdraw.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbWithdraw.UseVisualStyleBackColor = True
        '
        'cbUnlink
        '
        Me.cbUnlink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbUnlink.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbUnlink.ImageKey = "link-break.png"
        Me.cbUnlink.ImageList = Me.ilTimeSheet
        Me.cbUnlink.Location = New System.Drawing.Point(0, 77)
        Me.cbUnlink.Margin = New System.Windows.Forms.Padding(0, 1, 1, 0)
        Me.cbUnlink.Name = "cbUnlink"
        Me.cbUnlink.Size = New System.Drawing.Size(132, 25)
        Me.cbUnlink.TabIndex = 116
        Me.cbUnlink.Text = "Unlink"
        Me.cbUnlink.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbUnlink.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdCopy.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCopy.ImageKey = "copy"
        Me.cmdCopy.ImageList = Me.ilTimeSheet
        Me.cmdCopy.Location = New System.Drawing.Point(133, 50)
        Me.cmdCopy.Margin = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(132, 25)
        Me.cmdCopy.TabIndex = 118
        Me.cmdCopy.Text = "Create Copy"
        Me.cmdCopy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'cbDelete
        '
        Me.cbDelete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbDelete.ImageKey = "edit-delete-6.png"
        Me.cbDelete.ImageList = Me.ilTimeSheet
        Me.cbDelete.Location = New System.Drawing.Point(266, 77)
        Me.cbDelete.Margin = New System.Windows.Forms.Padding(0, 1, 1, 0)
        Me.cbDelete.Name = "cbDelete"
        Me.cbDelete.Size = New System.Drawing.Size(133, 25)
        Me.cbDelete.TabIndex = 117
        Me.cbDelete.Text = "Delete"
        Me.cbDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbDelete.UseVisualStyleBackColor = True
        '
        'lblCustomFields
        '
        Me.lblCustomFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCustomFields.Location = New System.Drawing.Point(3, 200)
        Me.lblCustomFields.Name = "lblCustomFields"
        Me.lblCustomFields.Size = New System.Drawing.Size(394, 20)
        Me.lblCustomFields.TabIndex = 102
        Me.lblCustomFields.Text = "Additional Fields"
        Me.lblCustomFields.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tlpBottom
        '
        Me.tlpBottom.ColumnCount = 3
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 145.0!))
        Me.tlpBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpBottom.Controls.Add(Me.tblForms, 0, 0)
        Me.tlpBottom.Controls.Add(Me.picAMT, 1, 0)
        Me.tlpBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpBottom.Location = New System.Drawing.Point(0, 608)
        Me.tlpBottom.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpBottom.Name = "tlpBottom"
        Me.tlpBottom.RowCount = 1
        Me.tlpBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpBottom.Size = New System.Drawing.Size(400, 85)
        Me.tlpBottom.TabIndex = 114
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
        Me.tblForms.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tblForms.Location = New System.Drawing.Point(0, 59)
        Me.tblForms.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.tblForms.Name = "tblForms"
        Me.tblForms.RowCount = 1
        Me.tblForms.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblForms.Size = New System.Drawing.Size(127, 25)
        Me.tblForms.TabIndex = 119
        '
        'cbRight
        '
        Me.cbRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbRight.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbRight.ImageKey = "Right"
        Me.cbRight.ImageList = Me.ilTimeSheet
        Me.cbRight.Location = New System.Drawing.Point(63, 0)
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
        Me.cbLeft.Location = New System.Drawing.Point(37, 0)
        Me.cbLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.cbLeft.Name = "cbLeft"
        Me.cbLeft.Size = New System.Drawing.Size(24, 23)
        Me.cbLeft.TabIndex = 0
        Me.cbLeft.TabStop = True
        Me.cbLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbLeft.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbLeft.UseVisualStyleBackColor = True
        '
        'picAMT
        '
        Me.picAMT.Image = CType(resources.GetObject("picAMT.Image"), System.Drawing.Image)
        Me.picAMT.Location = New System.Drawing.Point(127, 0)
        Me.picAMT.Margin = New System.Windows.Forms.Padding(0)
        Me.picAMT.Name = "picAMT"
        Me.picAMT.Size = New System.Drawing.Size(144, 82)
        Me.picAMT.TabIndex = 104
        Me.picAMT.TabStop = False
        '
        'timerRefresh
        '
        Me.timerRefresh.Interval = 2000
        '
        'adxAppointmentFormSP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(400, 713)
        Me.Controls.Add(Me.tlpTimeSheet)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "adxAppointmentFormSP"
        Me.Text = "TimeSheet Fields"
        CType(Me.fps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpTimeSheet.ResumeLayout(False)
        Me.tlpTimeSheet.PerformLayout()
        Me.tlpTop.ResumeLayout(False)
        Me.panelBillableHours.ResumeLayout(False)
        Me.panelBillableHours.PerformLayout()
        Me.tlpBottom.ResumeLayout(False)
        Me.tblForms.ResumeLayout(False)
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
    Friend WithEvents lblCustomFields As System.Windows.Forms.Label
    Friend WithEvents lblTimeSheetID As System.Windows.Forms.Label
    Friend WithEvents picAMT As System.Windows.Forms.PictureBox
    Friend WithEvents ilTimeSheet As System.Windows.Forms.ImageList
    Friend WithEvents cbUnlink As System.Windows.Forms.Button
    Friend WithEvents cbWithdraw As System.Windows.Forms.Button
    Friend WithEvents cbPublish As System.Windows.Forms.Button
    Friend WithEvents cbSave As System.Windows.Forms.Button
    Friend WithEvents cbDelete As System.Windows.Forms.Button
    Friend WithEvents timerRefresh As System.Windows.Forms.Timer
    Friend WithEvents panelBillableHours As System.Windows.Forms.Panel
    Friend WithEvents tblForms As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbRight As System.Windows.Forms.RadioButton
    Friend WithEvents cbLeft As System.Windows.Forms.RadioButton
    Friend WithEvents tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents lblPublished As System.Windows.Forms.Label
    Friend WithEvents lblSite As System.Windows.Forms.LinkLabel
End Class
