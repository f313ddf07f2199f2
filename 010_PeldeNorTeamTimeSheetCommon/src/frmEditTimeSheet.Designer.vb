<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditTimeSheet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditTimeSheet))
        Me.panelBillableHours = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboMinutes = New System.Windows.Forms.ComboBox()
        Me.txtHours = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblNoCustomFields = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picNoCF = New System.Windows.Forms.GroupBox()
        Me.fps_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.fps = New FarPoint.Win.Spread.FpSpread()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cboActivity = New System.Windows.Forms.ComboBox()
        Me.cboProject = New System.Windows.Forms.ComboBox()
        Me.lblActivity = New System.Windows.Forms.Label()
        Me.lblProject = New System.Windows.Forms.Label()
        Me.txtReportedID = New System.Windows.Forms.TextBox()
        Me.lblReportedID = New System.Windows.Forms.Label()
        Me.tbCost = New System.Windows.Forms.TextBox()
        Me.lblCost = New System.Windows.Forms.Label()
        Me.panelBillableHours.SuspendLayout()
        Me.picNoCF.SuspendLayout()
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panelBillableHours
        '
        Me.panelBillableHours.Controls.Add(Me.Label3)
        Me.panelBillableHours.Controls.Add(Me.Label2)
        Me.panelBillableHours.Controls.Add(Me.cboMinutes)
        Me.panelBillableHours.Controls.Add(Me.txtHours)
        Me.panelBillableHours.Controls.Add(Me.Label4)
        Me.panelBillableHours.Location = New System.Drawing.Point(0, 83)
        Me.panelBillableHours.Name = "panelBillableHours"
        Me.panelBillableHours.Size = New System.Drawing.Size(463, 27)
        Me.panelBillableHours.TabIndex = 100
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
        'lblNoCustomFields
        '
        Me.lblNoCustomFields.BackColor = System.Drawing.SystemColors.Control
        Me.lblNoCustomFields.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNoCustomFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoCustomFields.Location = New System.Drawing.Point(3, 16)
        Me.lblNoCustomFields.Name = "lblNoCustomFields"
        Me.lblNoCustomFields.Size = New System.Drawing.Size(448, 87)
        Me.lblNoCustomFields.TabIndex = 0
        Me.lblNoCustomFields.Text = "There are no custom fields defined"
        Me.lblNoCustomFields.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 134)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 21)
        Me.Label1.TabIndex = 96
        Me.Label1.Text = "Custom Fields"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picNoCF
        '
        Me.picNoCF.Controls.Add(Me.lblNoCustomFields)
        Me.picNoCF.Location = New System.Drawing.Point(9, 148)
        Me.picNoCF.Name = "picNoCF"
        Me.picNoCF.Size = New System.Drawing.Size(454, 338)
        Me.picNoCF.TabIndex = 97
        Me.picNoCF.TabStop = False
        Me.picNoCF.Visible = False
        '
        'fps_Sheet1
        '
        Me.fps_Sheet1.Reset()
        Me.fps_Sheet1.SheetName = "Sheet1"
        '
        'fps
        '
        Me.fps.AccessibleDescription = ""
        Me.fps.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fps.Location = New System.Drawing.Point(9, 167)
        Me.fps.Name = "fps"
        Me.fps.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fps_Sheet1})
        Me.fps.Size = New System.Drawing.Size(451, 319)
        Me.fps.TabIndex = 95
        Me.fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(479, 39)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(123, 28)
        Me.cmdCancel.TabIndex = 92
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.Location = New System.Drawing.Point(479, 8)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(122, 28)
        Me.cmdSave.TabIndex = 91
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cboActivity
        '
        Me.cboActivity.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboActivity.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboActivity.FormattingEnabled = True
        Me.cboActivity.Location = New System.Drawing.Point(161, 60)
        Me.cboActivity.Name = "cboActivity"
        Me.cboActivity.Size = New System.Drawing.Size(300, 21)
        Me.cboActivity.TabIndex = 90
        '
        'cboProject
        '
        Me.cboProject.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProject.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProject.FormattingEnabled = True
        Me.cboProject.Location = New System.Drawing.Point(162, 33)
        Me.cboProject.Name = "cboProject"
        Me.cboProject.Size = New System.Drawing.Size(300, 21)
        Me.cboProject.TabIndex = 89
        '
        'lblActivity
        '
        Me.lblActivity.Location = New System.Drawing.Point(0, 61)
        Me.lblActivity.Name = "lblActivity"
        Me.lblActivity.Size = New System.Drawing.Size(155, 21)
        Me.lblActivity.TabIndex = 88
        Me.lblActivity.Text = "Activity"
        Me.lblActivity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblProject
        '
        Me.lblProject.Location = New System.Drawing.Point(0, 34)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Size = New System.Drawing.Size(155, 21)
        Me.lblProject.TabIndex = 87
        Me.lblProject.Text = "Project"
        Me.lblProject.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtReportedID
        '
        Me.txtReportedID.BackColor = System.Drawing.Color.AliceBlue
        Me.txtReportedID.Location = New System.Drawing.Point(161, 9)
        Me.txtReportedID.Name = "txtReportedID"
        Me.txtReportedID.ReadOnly = True
        Me.txtReportedID.Size = New System.Drawing.Size(302, 20)
        Me.txtReportedID.TabIndex = 86
        '
        'lblReportedID
        '
        Me.lblReportedID.Location = New System.Drawing.Point(0, 8)
        Me.lblReportedID.Name = "lblReportedID"
        Me.lblReportedID.Size = New System.Drawing.Size(155, 21)
        Me.lblReportedID.TabIndex = 85
        Me.lblReportedID.Text = "TimeSheet ID"
        Me.lblReportedID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbCost
        '
        Me.tbCost.Location = New System.Drawing.Point(161, 116)
        Me.tbCost.Name = "tbCost"
        Me.tbCost.Size = New System.Drawing.Size(99, 20)
        Me.tbCost.TabIndex = 102
        '
        'lblCost
        '
        Me.lblCost.Location = New System.Drawing.Point(5, 116)
        Me.lblCost.Name = "lblCost"
        Me.lblCost.Size = New System.Drawing.Size(150, 20)
        Me.lblCost.TabIndex = 101
        Me.lblCost.Text = "Total Cost"
        Me.lblCost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmEditTimeSheet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(609, 498)
        Me.Controls.Add(Me.tbCost)
        Me.Controls.Add(Me.lblCost)
        Me.Controls.Add(Me.panelBillableHours)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.fps)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cboActivity)
        Me.Controls.Add(Me.cboProject)
        Me.Controls.Add(Me.lblActivity)
        Me.Controls.Add(Me.lblProject)
        Me.Controls.Add(Me.txtReportedID)
        Me.Controls.Add(Me.lblReportedID)
        Me.Controls.Add(Me.picNoCF)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditTimeSheet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit TimeSheet"
        Me.panelBillableHours.ResumeLayout(False)
        Me.panelBillableHours.PerformLayout()
        Me.picNoCF.ResumeLayout(False)
        CType(Me.fps_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents panelBillableHours As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboMinutes As System.Windows.Forms.ComboBox
    Friend WithEvents txtHours As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblNoCustomFields As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picNoCF As System.Windows.Forms.GroupBox
    Friend WithEvents fps_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents fps As FarPoint.Win.Spread.FpSpread
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cboActivity As System.Windows.Forms.ComboBox
    Friend WithEvents cboProject As System.Windows.Forms.ComboBox
    Friend WithEvents lblActivity As System.Windows.Forms.Label
    Friend WithEvents lblProject As System.Windows.Forms.Label
    Friend WithEvents txtReportedID As System.Windows.Forms.TextBox
    Friend WithEvents lblReportedID As System.Windows.Forms.Label
    Friend WithEvents tbCost As System.Windows.Forms.TextBox
    Friend WithEvents lblCost As System.Windows.Forms.Label
End Class
