<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFields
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFields))
        Me.lblReportedID = New System.Windows.Forms.Label()
        Me.txtReportedID = New System.Windows.Forms.TextBox()
        Me.lblProject = New System.Windows.Forms.Label()
        Me.lblActivity = New System.Windows.Forms.Label()
        Me.cboProject = New System.Windows.Forms.ComboBox()
        Me.cboActivity = New System.Windows.Forms.ComboBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.fps = New FarPoint.Win.Spread.FpSpread()
        Me.fps_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picNoCF = New System.Windows.Forms.GroupBox()
        Me.lblNoCustomFields = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboMinutes = New System.Windows.Forms.ComboBox()
        Me.txtHours = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblBatch = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.panelBillableHours = New System.Windows.Forms.Panel()
        Me.lvFields = New System.Windows.Forms.ListView()
        Me.colField = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colValue = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picNoCF.SuspendLayout()
        Me.panelBillableHours.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblReportedID
        '
        Me.lblReportedID.Location = New System.Drawing.Point(12, 11)
        Me.lblReportedID.Name = "lblReportedID"
        Me.lblReportedID.Size = New System.Drawing.Size(155, 21)
        Me.lblReportedID.TabIndex = 0
        Me.lblReportedID.Text = "TimeSheet ID"
        Me.lblReportedID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtReportedID
        '
        Me.txtReportedID.BackColor = System.Drawing.Color.AliceBlue
        Me.txtReportedID.Location = New System.Drawing.Point(174, 12)
        Me.txtReportedID.Name = "txtReportedID"
        Me.txtReportedID.ReadOnly = True
        Me.txtReportedID.Size = New System.Drawing.Size(300, 20)
        Me.txtReportedID.TabIndex = 1
        '
        'lblProject
        '
        Me.lblProject.Location = New System.Drawing.Point(12, 37)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Size = New System.Drawing.Size(155, 21)
        Me.lblProject.TabIndex = 2
        Me.lblProject.Text = "Project"
        Me.lblProject.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblActivity
        '
        Me.lblActivity.Location = New System.Drawing.Point(12, 64)
        Me.lblActivity.Name = "lblActivity"
        Me.lblActivity.Size = New System.Drawing.Size(155, 21)
        Me.lblActivity.TabIndex = 3
        Me.lblActivity.Text = "Activity"
        Me.lblActivity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboProject
        '
        Me.cboProject.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProject.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProject.FormattingEnabled = True
        Me.cboProject.Location = New System.Drawing.Point(174, 36)
        Me.cboProject.Name = "cboProject"
        Me.cboProject.Size = New System.Drawing.Size(300, 21)
        Me.cboProject.TabIndex = 7
        '
        'cboActivity
        '
        Me.cboActivity.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboActivity.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboActivity.FormattingEnabled = True
        Me.cboActivity.Location = New System.Drawing.Point(174, 63)
        Me.cboActivity.Name = "cboActivity"
        Me.cboActivity.Size = New System.Drawing.Size(300, 21)
        Me.cboActivity.TabIndex = 8
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(514, 12)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(113, 26)
        Me.cmdSave.TabIndex = 28
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(514, 44)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(113, 26)
        Me.cmdCancel.TabIndex = 29
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.dropdown
        Me.PictureBox2.Location = New System.Drawing.Point(480, 64)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 31
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.dropdown
        Me.PictureBox1.Location = New System.Drawing.Point(480, 38)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 30
        Me.PictureBox1.TabStop = False
        '
        'fps
        '
        Me.fps.AccessibleDescription = ""
        Me.fps.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fps.Location = New System.Drawing.Point(18, 601)
        Me.fps.Name = "fps"
        Me.fps.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fps_Sheet1})
        Me.fps.Size = New System.Drawing.Size(102, 66)
        Me.fps.TabIndex = 72
        Me.fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'fps_Sheet1
        '
        Me.fps_Sheet1.Reset()
        Me.fps_Sheet1.SheetName = "Sheet1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 116)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 21)
        Me.Label1.TabIndex = 73
        Me.Label1.Text = "Custom Fields"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picNoCF
        '
        Me.picNoCF.Controls.Add(Me.lblNoCustomFields)
        Me.picNoCF.Location = New System.Drawing.Point(12, 140)
        Me.picNoCF.Name = "picNoCF"
        Me.picNoCF.Size = New System.Drawing.Size(484, 370)
        Me.picNoCF.TabIndex = 76
        Me.picNoCF.TabStop = False
        Me.picNoCF.Visible = False
        '
        'lblNoCustomFields
        '
        Me.lblNoCustomFields.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoCustomFields.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNoCustomFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoCustomFields.Location = New System.Drawing.Point(3, 16)
        Me.lblNoCustomFields.Name = "lblNoCustomFields"
        Me.lblNoCustomFields.Size = New System.Drawing.Size(478, 87)
        Me.lblNoCustomFields.TabIndex = 0
        Me.lblNoCustomFields.Text = "There are no custom fields defined"
        Me.lblNoCustomFields.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(415, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 81
        Me.Label3.Text = "minutes"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(265, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 80
        Me.Label2.Text = "hours"
        '
        'cboMinutes
        '
        Me.cboMinutes.FormattingEnabled = True
        Me.cboMinutes.Location = New System.Drawing.Point(306, 2)
        Me.cboMinutes.Name = "cboMinutes"
        Me.cboMinutes.Size = New System.Drawing.Size(105, 21)
        Me.cboMinutes.TabIndex = 79
        '
        'txtHours
        '
        Me.txtHours.Location = New System.Drawing.Point(162, 2)
        Me.txtHours.Name = "txtHours"
        Me.txtHours.Size = New System.Drawing.Size(99, 20)
        Me.txtHours.TabIndex = 78
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 17)
        Me.Label4.TabIndex = 77
        Me.Label4.Text = "Billable Hours"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBatch
        '
        Me.lblBatch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatch.ForeColor = System.Drawing.Color.Green
        Me.lblBatch.Location = New System.Drawing.Point(12, 12)
        Me.lblBatch.Name = "lblBatch"
        Me.lblBatch.Size = New System.Drawing.Size(506, 19)
        Me.lblBatch.TabIndex = 82
        Me.lblBatch.Text = "You have selected multiple items for tagging project values."
        Me.lblBatch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBatch.Visible = False
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(227, 116)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(266, 19)
        Me.lblWarning.TabIndex = 83
        Me.lblWarning.Text = "Double-Click to Edit Custom Field"
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'panelBillableHours
        '
        Me.panelBillableHours.Controls.Add(Me.Label3)
        Me.panelBillableHours.Controls.Add(Me.Label2)
        Me.panelBillableHours.Controls.Add(Me.cboMinutes)
        Me.panelBillableHours.Controls.Add(Me.txtHours)
        Me.panelBillableHours.Controls.Add(Me.Label4)
        Me.panelBillableHours.Location = New System.Drawing.Point(12, 86)
        Me.panelBillableHours.Name = "panelBillableHours"
        Me.panelBillableHours.Size = New System.Drawing.Size(463, 27)
        Me.panelBillableHours.TabIndex = 84
        '
        'lvFields
        '
        Me.lvFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colField, Me.colValue, Me.colType})
        Me.lvFields.FullRowSelect = True
        Me.lvFields.Location = New System.Drawing.Point(12, 138)
        Me.lvFields.MultiSelect = False
        Me.lvFields.Name = "lvFields"
        Me.lvFields.Size = New System.Drawing.Size(484, 372)
        Me.lvFields.TabIndex = 85
        Me.lvFields.UseCompatibleStateImageBehavior = False
        Me.lvFields.View = System.Windows.Forms.View.Details
        '
        'colField
        '
        Me.colField.Text = "Field"
        Me.colField.Width = 154
        '
        'colValue
        '
        Me.colValue.Text = "Value"
        Me.colValue.Width = 237
        '
        'colType
        '
        Me.colType.Text = "Type"
        Me.colType.Width = 71
        '
        'frmFields
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(645, 521)
        Me.Controls.Add(Me.lvFields)
        Me.Controls.Add(Me.fps)
        Me.Controls.Add(Me.panelBillableHours)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cboActivity)
        Me.Controls.Add(Me.cboProject)
        Me.Controls.Add(Me.lblActivity)
        Me.Controls.Add(Me.lblProject)
        Me.Controls.Add(Me.txtReportedID)
        Me.Controls.Add(Me.lblReportedID)
        Me.Controls.Add(Me.picNoCF)
        Me.Controls.Add(Me.lblBatch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFields"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "All Project Fields"
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picNoCF.ResumeLayout(False)
        Me.panelBillableHours.ResumeLayout(False)
        Me.panelBillableHours.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblReportedID As System.Windows.Forms.Label
    Friend WithEvents txtReportedID As System.Windows.Forms.TextBox
    Friend WithEvents lblProject As System.Windows.Forms.Label
    Friend WithEvents lblActivity As System.Windows.Forms.Label
    Friend WithEvents cboProject As System.Windows.Forms.ComboBox
    Friend WithEvents cboActivity As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents fps As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fps_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picNoCF As System.Windows.Forms.GroupBox
    Friend WithEvents lblNoCustomFields As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboMinutes As System.Windows.Forms.ComboBox
    Friend WithEvents txtHours As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblBatch As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents panelBillableHours As System.Windows.Forms.Panel
    Friend WithEvents lvFields As System.Windows.Forms.ListView
    Friend WithEvents colField As System.Windows.Forms.ColumnHeader
    Friend WithEvents colValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader

End Class
