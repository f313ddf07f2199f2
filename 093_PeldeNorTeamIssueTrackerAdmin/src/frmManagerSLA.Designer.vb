<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManagerSLA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManagerSLA))
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdSave = New System.Windows.Forms.ToolStripButton()
        Me.sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdExit = New System.Windows.Forms.ToolStripButton()
        Me.lblSelectSupervisor = New System.Windows.Forms.Label()
        Me.cboSelectSupervisor = New System.Windows.Forms.ComboBox()
        Me.lblSupervisorsList = New System.Windows.Forms.Label()
        Me.lstSupervisors = New System.Windows.Forms.ListBox()
        Me.lblHelpdeskServiceHours = New System.Windows.Forms.Label()
        Me.lblStartDay = New System.Windows.Forms.Label()
        Me.cmbStartDay = New System.Windows.Forms.ComboBox()
        Me.cmbEndDay = New System.Windows.Forms.ComboBox()
        Me.lblEndDay = New System.Windows.Forms.Label()
        Me.lblServiceHours = New System.Windows.Forms.Label()
        Me.dtpHoursStart = New System.Windows.Forms.DateTimePicker()
        Me.dtpHoursEnd = New System.Windows.Forms.DateTimePicker()
        Me.chkBusinessHoursOnly = New System.Windows.Forms.CheckBox()
        Me.cmdAddSupervisor = New System.Windows.Forms.Button()
        Me.cmdRemoveSupervisor = New System.Windows.Forms.Button()
        Me.lblMain = New System.Windows.Forms.Label()
        Me.FPS = New FarPoint.Win.Spread.FpSpread()
        Me.FPS_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.panelSupervisorsCommon = New System.Windows.Forms.Panel()
        Me.optSupervisorsCommon = New System.Windows.Forms.RadioButton()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabSLA = New System.Windows.Forms.TabPage()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.tabSupervisors = New System.Windows.Forms.TabPage()
        Me.optSupervisorsSpecific = New System.Windows.Forms.RadioButton()
        Me.lblDefineSupervisors = New System.Windows.Forms.Label()
        Me.tb.SuspendLayout()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelSupervisorsCommon.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabSLA.SuspendLayout()
        Me.tabSupervisors.SuspendLayout()
        Me.SuspendLayout()
        '
        'tb
        '
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdSave, Me.sep2, Me.cmdExit})
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(779, 38)
        Me.tb.TabIndex = 0
        Me.tb.Text = "ToolStrip1"
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(47, 35)
        Me.cmdSave.Text = "  &Save  "
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'sep2
        '
        Me.sep2.Name = "sep2"
        Me.sep2.Size = New System.Drawing.Size(6, 38)
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(47, 35)
        Me.cmdExit.Text = "   E&xit   "
        Me.cmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'lblSelectSupervisor
        '
        Me.lblSelectSupervisor.Location = New System.Drawing.Point(7, 6)
        Me.lblSelectSupervisor.Name = "lblSelectSupervisor"
        Me.lblSelectSupervisor.Size = New System.Drawing.Size(261, 18)
        Me.lblSelectSupervisor.TabIndex = 0
        Me.lblSelectSupervisor.Text = "Select a supervisor"
        Me.lblSelectSupervisor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboSelectSupervisor
        '
        Me.cboSelectSupervisor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSelectSupervisor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSelectSupervisor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSelectSupervisor.FormattingEnabled = True
        Me.cboSelectSupervisor.Location = New System.Drawing.Point(10, 27)
        Me.cboSelectSupervisor.Name = "cboSelectSupervisor"
        Me.cboSelectSupervisor.Size = New System.Drawing.Size(220, 21)
        Me.cboSelectSupervisor.TabIndex = 1
        '
        'lblSupervisorsList
        '
        Me.lblSupervisorsList.Location = New System.Drawing.Point(7, 60)
        Me.lblSupervisorsList.Name = "lblSupervisorsList"
        Me.lblSupervisorsList.Size = New System.Drawing.Size(261, 18)
        Me.lblSupervisorsList.TabIndex = 3
        Me.lblSupervisorsList.Text = "Supervisors list"
        '
        'lstSupervisors
        '
        Me.lstSupervisors.FormattingEnabled = True
        Me.lstSupervisors.Location = New System.Drawing.Point(13, 77)
        Me.lstSupervisors.Name = "lstSupervisors"
        Me.lstSupervisors.Size = New System.Drawing.Size(217, 277)
        Me.lstSupervisors.TabIndex = 4
        '
        'lblHelpdeskServiceHours
        '
        Me.lblHelpdeskServiceHours.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelpdeskServiceHours.Location = New System.Drawing.Point(483, 32)
        Me.lblHelpdeskServiceHours.Name = "lblHelpdeskServiceHours"
        Me.lblHelpdeskServiceHours.Size = New System.Drawing.Size(282, 18)
        Me.lblHelpdeskServiceHours.TabIndex = 2
        Me.lblHelpdeskServiceHours.Text = "Helpdesk Service Hours"
        '
        'lblStartDay
        '
        Me.lblStartDay.Location = New System.Drawing.Point(483, 56)
        Me.lblStartDay.Name = "lblStartDay"
        Me.lblStartDay.Size = New System.Drawing.Size(123, 18)
        Me.lblStartDay.TabIndex = 3
        Me.lblStartDay.Text = "From"
        Me.lblStartDay.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbStartDay
        '
        Me.cmbStartDay.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbStartDay.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbStartDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStartDay.FormattingEnabled = True
        Me.cmbStartDay.Location = New System.Drawing.Point(612, 53)
        Me.cmbStartDay.Name = "cmbStartDay"
        Me.cmbStartDay.Size = New System.Drawing.Size(146, 21)
        Me.cmbStartDay.TabIndex = 4
        '
        'cmbEndDay
        '
        Me.cmbEndDay.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbEndDay.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbEndDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEndDay.FormattingEnabled = True
        Me.cmbEndDay.Location = New System.Drawing.Point(612, 80)
        Me.cmbEndDay.Name = "cmbEndDay"
        Me.cmbEndDay.Size = New System.Drawing.Size(146, 21)
        Me.cmbEndDay.TabIndex = 6
        '
        'lblEndDay
        '
        Me.lblEndDay.Location = New System.Drawing.Point(483, 80)
        Me.lblEndDay.Name = "lblEndDay"
        Me.lblEndDay.Size = New System.Drawing.Size(123, 18)
        Me.lblEndDay.TabIndex = 5
        Me.lblEndDay.Text = "To"
        Me.lblEndDay.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblServiceHours
        '
        Me.lblServiceHours.Location = New System.Drawing.Point(483, 115)
        Me.lblServiceHours.Name = "lblServiceHours"
        Me.lblServiceHours.Size = New System.Drawing.Size(275, 18)
        Me.lblServiceHours.TabIndex = 7
        Me.lblServiceHours.Text = "Label6"
        '
        'dtpHoursStart
        '
        Me.dtpHoursStart.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpHoursStart.Location = New System.Drawing.Point(526, 136)
        Me.dtpHoursStart.Name = "dtpHoursStart"
        Me.dtpHoursStart.ShowUpDown = True
        Me.dtpHoursStart.Size = New System.Drawing.Size(93, 20)
        Me.dtpHoursStart.TabIndex = 9
        '
        'dtpHoursEnd
        '
        Me.dtpHoursEnd.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpHoursEnd.Location = New System.Drawing.Point(625, 136)
        Me.dtpHoursEnd.Name = "dtpHoursEnd"
        Me.dtpHoursEnd.ShowUpDown = True
        Me.dtpHoursEnd.Size = New System.Drawing.Size(89, 20)
        Me.dtpHoursEnd.TabIndex = 10
        '
        'chkBusinessHoursOnly
        '
        Me.chkBusinessHoursOnly.Location = New System.Drawing.Point(497, 136)
        Me.chkBusinessHoursOnly.Name = "chkBusinessHoursOnly"
        Me.chkBusinessHoursOnly.Size = New System.Drawing.Size(23, 20)
        Me.chkBusinessHoursOnly.TabIndex = 8
        Me.chkBusinessHoursOnly.UseVisualStyleBackColor = True
        '
        'cmdAddSupervisor
        '
        Me.cmdAddSupervisor.Image = CType(resources.GetObject("cmdAddSupervisor.Image"), System.Drawing.Image)
        Me.cmdAddSupervisor.Location = New System.Drawing.Point(238, 24)
        Me.cmdAddSupervisor.Name = "cmdAddSupervisor"
        Me.cmdAddSupervisor.Size = New System.Drawing.Size(33, 30)
        Me.cmdAddSupervisor.TabIndex = 2
        Me.cmdAddSupervisor.UseVisualStyleBackColor = True
        '
        'cmdRemoveSupervisor
        '
        Me.cmdRemoveSupervisor.Image = CType(resources.GetObject("cmdRemoveSupervisor.Image"), System.Drawing.Image)
        Me.cmdRemoveSupervisor.Location = New System.Drawing.Point(238, 77)
        Me.cmdRemoveSupervisor.Name = "cmdRemoveSupervisor"
        Me.cmdRemoveSupervisor.Size = New System.Drawing.Size(33, 30)
        Me.cmdRemoveSupervisor.TabIndex = 5
        Me.cmdRemoveSupervisor.UseVisualStyleBackColor = True
        '
        'lblMain
        '
        Me.lblMain.Location = New System.Drawing.Point(6, 3)
        Me.lblMain.Name = "lblMain"
        Me.lblMain.Size = New System.Drawing.Size(752, 18)
        Me.lblMain.TabIndex = 0
        Me.lblMain.Text = " Service Level Agreements (SLA)"
        Me.lblMain.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FPS
        '
        Me.FPS.AccessibleDescription = ""
        Me.FPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FPS.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.FPS.Location = New System.Drawing.Point(6, 25)
        Me.FPS.Name = "FPS"
        Me.FPS.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FPS_Sheet1})
        Me.FPS.Size = New System.Drawing.Size(471, 410)
        Me.FPS.TabIndex = 1
        Me.FPS.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'FPS_Sheet1
        '
        Me.FPS_Sheet1.Reset()
        Me.FPS_Sheet1.SheetName = "Sheet1"
        '
        'panelSupervisorsCommon
        '
        Me.panelSupervisorsCommon.Controls.Add(Me.lstSupervisors)
        Me.panelSupervisorsCommon.Controls.Add(Me.lblSelectSupervisor)
        Me.panelSupervisorsCommon.Controls.Add(Me.cboSelectSupervisor)
        Me.panelSupervisorsCommon.Controls.Add(Me.lblSupervisorsList)
        Me.panelSupervisorsCommon.Controls.Add(Me.cmdAddSupervisor)
        Me.panelSupervisorsCommon.Controls.Add(Me.cmdRemoveSupervisor)
        Me.panelSupervisorsCommon.Location = New System.Drawing.Point(36, 70)
        Me.panelSupervisorsCommon.Name = "panelSupervisorsCommon"
        Me.panelSupervisorsCommon.Size = New System.Drawing.Size(276, 365)
        Me.panelSupervisorsCommon.TabIndex = 3
        '
        'optSupervisorsCommon
        '
        Me.optSupervisorsCommon.AutoSize = True
        Me.optSupervisorsCommon.Checked = True
        Me.optSupervisorsCommon.Location = New System.Drawing.Point(36, 47)
        Me.optSupervisorsCommon.Name = "optSupervisorsCommon"
        Me.optSupervisorsCommon.Size = New System.Drawing.Size(209, 17)
        Me.optSupervisorsCommon.TabIndex = 2
        Me.optSupervisorsCommon.TabStop = True
        Me.optSupervisorsCommon.Text = "Common Supervisors for all technicians"
        Me.optSupervisorsCommon.UseVisualStyleBackColor = True
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabSLA)
        Me.tabMain.Controls.Add(Me.tabSupervisors)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 38)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(779, 469)
        Me.tabMain.TabIndex = 1
        '
        'tabSLA
        '
        Me.tabSLA.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabSLA.Controls.Add(Me.lblWarning)
        Me.tabSLA.Controls.Add(Me.FPS)
        Me.tabSLA.Controls.Add(Me.lblMain)
        Me.tabSLA.Controls.Add(Me.chkBusinessHoursOnly)
        Me.tabSLA.Controls.Add(Me.cmbStartDay)
        Me.tabSLA.Controls.Add(Me.lblHelpdeskServiceHours)
        Me.tabSLA.Controls.Add(Me.dtpHoursEnd)
        Me.tabSLA.Controls.Add(Me.lblStartDay)
        Me.tabSLA.Controls.Add(Me.dtpHoursStart)
        Me.tabSLA.Controls.Add(Me.lblEndDay)
        Me.tabSLA.Controls.Add(Me.cmbEndDay)
        Me.tabSLA.Controls.Add(Me.lblServiceHours)
        Me.tabSLA.Location = New System.Drawing.Point(4, 22)
        Me.tabSLA.Name = "tabSLA"
        Me.tabSLA.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSLA.Size = New System.Drawing.Size(771, 443)
        Me.tabSLA.TabIndex = 0
        Me.tabSLA.Text = "Service Level Agreements (SLA)"
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(496, 181)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(262, 208)
        Me.lblWarning.TabIndex = 11
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabSupervisors
        '
        Me.tabSupervisors.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabSupervisors.Controls.Add(Me.optSupervisorsSpecific)
        Me.tabSupervisors.Controls.Add(Me.lblDefineSupervisors)
        Me.tabSupervisors.Controls.Add(Me.optSupervisorsCommon)
        Me.tabSupervisors.Controls.Add(Me.panelSupervisorsCommon)
        Me.tabSupervisors.Location = New System.Drawing.Point(4, 22)
        Me.tabSupervisors.Name = "tabSupervisors"
        Me.tabSupervisors.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSupervisors.Size = New System.Drawing.Size(771, 443)
        Me.tabSupervisors.TabIndex = 1
        Me.tabSupervisors.Text = "Supervisors"
        '
        'optSupervisorsSpecific
        '
        Me.optSupervisorsSpecific.AutoSize = True
        Me.optSupervisorsSpecific.Location = New System.Drawing.Point(36, 24)
        Me.optSupervisorsSpecific.Name = "optSupervisorsSpecific"
        Me.optSupervisorsSpecific.Size = New System.Drawing.Size(239, 17)
        Me.optSupervisorsSpecific.TabIndex = 1
        Me.optSupervisorsSpecific.Text = "Use Supervisors specific for each Technician"
        Me.optSupervisorsSpecific.UseVisualStyleBackColor = True
        '
        'lblDefineSupervisors
        '
        Me.lblDefineSupervisors.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefineSupervisors.Location = New System.Drawing.Point(13, 3)
        Me.lblDefineSupervisors.Name = "lblDefineSupervisors"
        Me.lblDefineSupervisors.Size = New System.Drawing.Size(750, 18)
        Me.lblDefineSupervisors.TabIndex = 0
        Me.lblDefineSupervisors.Text = "Supervisors for SLA Breach notifiications"
        '
        'frmManagerSLA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(779, 507)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.tb)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmManagerSLA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmManagerSLA"
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelSupervisorsCommon.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tabSLA.ResumeLayout(False)
        Me.tabSupervisors.ResumeLayout(False)
        Me.tabSupervisors.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblSelectSupervisor As System.Windows.Forms.Label
    Friend WithEvents cboSelectSupervisor As System.Windows.Forms.ComboBox
    Friend WithEvents lblSupervisorsList As System.Windows.Forms.Label
    Friend WithEvents lstSupervisors As System.Windows.Forms.ListBox
    Friend WithEvents lblHelpdeskServiceHours As System.Windows.Forms.Label
    Friend WithEvents lblStartDay As System.Windows.Forms.Label
    Friend WithEvents cmbStartDay As System.Windows.Forms.ComboBox
    Friend WithEvents cmbEndDay As System.Windows.Forms.ComboBox
    Friend WithEvents lblEndDay As System.Windows.Forms.Label
    Friend WithEvents lblServiceHours As System.Windows.Forms.Label
    Friend WithEvents dtpHoursStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpHoursEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkBusinessHoursOnly As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAddSupervisor As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveSupervisor As System.Windows.Forms.Button
    Friend WithEvents lblMain As System.Windows.Forms.Label
    Friend WithEvents FPS As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FPS_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents panelSupervisorsCommon As System.Windows.Forms.Panel
    Friend WithEvents optSupervisorsCommon As System.Windows.Forms.RadioButton
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabSLA As System.Windows.Forms.TabPage
    Friend WithEvents tabSupervisors As System.Windows.Forms.TabPage
    Friend WithEvents optSupervisorsSpecific As System.Windows.Forms.RadioButton
    Friend WithEvents lblDefineSupervisors As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
End Class
