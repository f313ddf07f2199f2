<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucAdvancedOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.chkPromptMeOnClickingNotifyButton = New System.Windows.Forms.CheckBox
        Me.chkAllowEditOfEmailToReport = New System.Windows.Forms.CheckBox
        Me.frameTotalCostSettings = New System.Windows.Forms.GroupBox
        Me.panelTotalCostUse = New System.Windows.Forms.Panel
        Me.chkHideBillableHours = New System.Windows.Forms.CheckBox
        Me.lblCost4 = New System.Windows.Forms.Label
        Me.optDuration = New System.Windows.Forms.RadioButton
        Me.optBillableHours = New System.Windows.Forms.RadioButton
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lblHrs = New System.Windows.Forms.Label
        Me.txtHours = New System.Windows.Forms.TextBox
        Me.optRateIntervalCustom = New System.Windows.Forms.RadioButton
        Me.optRateIntervalHour = New System.Windows.Forms.RadioButton
        Me.lblCost3 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.optTaskWorkActual = New System.Windows.Forms.RadioButton
        Me.optTaskWorkTotal = New System.Windows.Forms.RadioButton
        Me.lblCost2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chkAllowMemberToChangeRate = New System.Windows.Forms.CheckBox
        Me.optRateFromMember = New System.Windows.Forms.RadioButton
        Me.optRateFromTask = New System.Windows.Forms.RadioButton
        Me.optRateFromProject = New System.Windows.Forms.RadioButton
        Me.lblCost1 = New System.Windows.Forms.Label
        Me.FrameDates = New System.Windows.Forms.GroupBox
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.optWhichDueDateActivity = New System.Windows.Forms.RadioButton
        Me.optWhichDueDateProject = New System.Windows.Forms.RadioButton
        Me.chkUpdateTaskDueDateWith = New System.Windows.Forms.CheckBox
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.optWhichEndDateActivity = New System.Windows.Forms.RadioButton
        Me.optWhichEndDateProject = New System.Windows.Forms.RadioButton
        Me.chkUpdateAppointmentEndDateWith = New System.Windows.Forms.CheckBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.chkUpdateItemStartDateWithProjectStartDate = New System.Windows.Forms.CheckBox
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.optSharePointHours = New System.Windows.Forms.RadioButton
        Me.optSharePointMinutes = New System.Windows.Forms.RadioButton
        Me.lblSaveDurationInDB = New System.Windows.Forms.Label
        Me.tbTab = New System.Windows.Forms.TabControl
        Me.tpGeneral = New System.Windows.Forms.TabPage
        Me.tpTotalCost = New System.Windows.Forms.TabPage
        Me.frameTotalCostSettings.SuspendLayout()
        Me.panelTotalCostUse.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FrameDates.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.tbTab.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.tpTotalCost.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkPromptMeOnClickingNotifyButton
        '
        Me.chkPromptMeOnClickingNotifyButton.AutoSize = True
        Me.chkPromptMeOnClickingNotifyButton.Location = New System.Drawing.Point(6, 6)
        Me.chkPromptMeOnClickingNotifyButton.Name = "chkPromptMeOnClickingNotifyButton"
        Me.chkPromptMeOnClickingNotifyButton.Size = New System.Drawing.Size(476, 17)
        Me.chkPromptMeOnClickingNotifyButton.TabIndex = 0
        Me.chkPromptMeOnClickingNotifyButton.Text = "In Project/Activity List, prompt me to select recipients before sending email rem" & _
            "inder to report"
        Me.chkPromptMeOnClickingNotifyButton.UseVisualStyleBackColor = True
        '
        'chkAllowEditOfEmailToReport
        '
        Me.chkAllowEditOfEmailToReport.AutoSize = True
        Me.chkAllowEditOfEmailToReport.Location = New System.Drawing.Point(6, 24)
        Me.chkAllowEditOfEmailToReport.Name = "chkAllowEditOfEmailToReport"
        Me.chkAllowEditOfEmailToReport.Size = New System.Drawing.Size(444, 17)
        Me.chkAllowEditOfEmailToReport.TabIndex = 1
        Me.chkAllowEditOfEmailToReport.Text = "In Project/Activity List, allow edit of the email reminder before sending to the " & _
            "recipients"
        Me.chkAllowEditOfEmailToReport.UseVisualStyleBackColor = True
        '
        'frameTotalCostSettings
        '
        Me.frameTotalCostSettings.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.frameTotalCostSettings.Controls.Add(Me.panelTotalCostUse)
        Me.frameTotalCostSettings.Controls.Add(Me.Panel3)
        Me.frameTotalCostSettings.Controls.Add(Me.Panel2)
        Me.frameTotalCostSettings.Controls.Add(Me.Panel1)
        Me.frameTotalCostSettings.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameTotalCostSettings.Location = New System.Drawing.Point(5, 6)
        Me.frameTotalCostSettings.Name = "frameTotalCostSettings"
        Me.frameTotalCostSettings.Size = New System.Drawing.Size(686, 392)
        Me.frameTotalCostSettings.TabIndex = 3
        Me.frameTotalCostSettings.TabStop = False
        Me.frameTotalCostSettings.Text = "Total Cost Calculation"
        '
        'panelTotalCostUse
        '
        Me.panelTotalCostUse.Controls.Add(Me.chkHideBillableHours)
        Me.panelTotalCostUse.Controls.Add(Me.lblCost4)
        Me.panelTotalCostUse.Controls.Add(Me.optDuration)
        Me.panelTotalCostUse.Controls.Add(Me.optBillableHours)
        Me.panelTotalCostUse.Location = New System.Drawing.Point(6, 208)
        Me.panelTotalCostUse.Name = "panelTotalCostUse"
        Me.panelTotalCostUse.Size = New System.Drawing.Size(660, 63)
        Me.panelTotalCostUse.TabIndex = 22
        '
        'chkHideBillableHours
        '
        Me.chkHideBillableHours.AutoSize = True
        Me.chkHideBillableHours.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHideBillableHours.Location = New System.Drawing.Point(198, 39)
        Me.chkHideBillableHours.Name = "chkHideBillableHours"
        Me.chkHideBillableHours.Size = New System.Drawing.Size(222, 17)
        Me.chkHideBillableHours.TabIndex = 5
        Me.chkHideBillableHours.Text = "Hide Billable Hours field in timesheet form"
        Me.chkHideBillableHours.UseVisualStyleBackColor = True
        '
        'lblCost4
        '
        Me.lblCost4.AutoSize = True
        Me.lblCost4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCost4.Location = New System.Drawing.Point(-1, 0)
        Me.lblCost4.Name = "lblCost4"
        Me.lblCost4.Size = New System.Drawing.Size(178, 13)
        Me.lblCost4.TabIndex = 2
        Me.lblCost4.Text = "For calculating 'Total Cost, use"
        '
        'optDuration
        '
        Me.optDuration.AutoSize = True
        Me.optDuration.Location = New System.Drawing.Point(198, 16)
        Me.optDuration.Name = "optDuration"
        Me.optDuration.Size = New System.Drawing.Size(228, 17)
        Me.optDuration.TabIndex = 1
        Me.optDuration.Text = "Duration as per the appointment/task item"
        Me.optDuration.UseVisualStyleBackColor = True
        '
        'optBillableHours
        '
        Me.optBillableHours.AutoSize = True
        Me.optBillableHours.Checked = True
        Me.optBillableHours.Location = New System.Drawing.Point(23, 16)
        Me.optBillableHours.Name = "optBillableHours"
        Me.optBillableHours.Size = New System.Drawing.Size(88, 17)
        Me.optBillableHours.TabIndex = 0
        Me.optBillableHours.TabStop = True
        Me.optBillableHours.Text = "Billable Hours"
        Me.optBillableHours.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblHrs)
        Me.Panel3.Controls.Add(Me.txtHours)
        Me.Panel3.Controls.Add(Me.optRateIntervalCustom)
        Me.Panel3.Controls.Add(Me.optRateIntervalHour)
        Me.Panel3.Controls.Add(Me.lblCost3)
        Me.Panel3.Location = New System.Drawing.Point(6, 145)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(660, 57)
        Me.Panel3.TabIndex = 2
        '
        'lblHrs
        '
        Me.lblHrs.AutoSize = True
        Me.lblHrs.Location = New System.Drawing.Point(343, 18)
        Me.lblHrs.Name = "lblHrs"
        Me.lblHrs.Size = New System.Drawing.Size(22, 13)
        Me.lblHrs.TabIndex = 4
        Me.lblHrs.Text = "hrs"
        '
        'txtHours
        '
        Me.txtHours.Location = New System.Drawing.Point(265, 15)
        Me.txtHours.Name = "txtHours"
        Me.txtHours.Size = New System.Drawing.Size(70, 21)
        Me.txtHours.TabIndex = 3
        '
        'optRateIntervalCustom
        '
        Me.optRateIntervalCustom.AutoSize = True
        Me.optRateIntervalCustom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRateIntervalCustom.Location = New System.Drawing.Point(198, 16)
        Me.optRateIntervalCustom.Name = "optRateIntervalCustom"
        Me.optRateIntervalCustom.Size = New System.Drawing.Size(61, 17)
        Me.optRateIntervalCustom.TabIndex = 2
        Me.optRateIntervalCustom.TabStop = True
        Me.optRateIntervalCustom.Text = "Custom"
        Me.optRateIntervalCustom.UseVisualStyleBackColor = True
        '
        'optRateIntervalHour
        '
        Me.optRateIntervalHour.AutoSize = True
        Me.optRateIntervalHour.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRateIntervalHour.Location = New System.Drawing.Point(23, 16)
        Me.optRateIntervalHour.Name = "optRateIntervalHour"
        Me.optRateIntervalHour.Size = New System.Drawing.Size(56, 17)
        Me.optRateIntervalHour.TabIndex = 1
        Me.optRateIntervalHour.TabStop = True
        Me.optRateIntervalHour.Text = "Hourly"
        Me.optRateIntervalHour.UseVisualStyleBackColor = True
        '
        'lblCost3
        '
        Me.lblCost3.AutoSize = True
        Me.lblCost3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCost3.Location = New System.Drawing.Point(3, 0)
        Me.lblCost3.Name = "lblCost3"
        Me.lblCost3.Size = New System.Drawing.Size(233, 13)
        Me.lblCost3.TabIndex = 0
        Me.lblCost3.Text = "For calculating 'Total Cost', take Rate as"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optTaskWorkActual)
        Me.Panel2.Controls.Add(Me.optTaskWorkTotal)
        Me.Panel2.Controls.Add(Me.lblCost2)
        Me.Panel2.Location = New System.Drawing.Point(6, 91)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(660, 48)
        Me.Panel2.TabIndex = 1
        '
        'optTaskWorkActual
        '
        Me.optTaskWorkActual.AutoSize = True
        Me.optTaskWorkActual.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTaskWorkActual.Location = New System.Drawing.Point(23, 16)
        Me.optTaskWorkActual.Name = "optTaskWorkActual"
        Me.optTaskWorkActual.Size = New System.Drawing.Size(83, 17)
        Me.optTaskWorkActual.TabIndex = 1
        Me.optTaskWorkActual.TabStop = True
        Me.optTaskWorkActual.Text = "Actual Work"
        Me.optTaskWorkActual.UseVisualStyleBackColor = True
        '
        'optTaskWorkTotal
        '
        Me.optTaskWorkTotal.AutoSize = True
        Me.optTaskWorkTotal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTaskWorkTotal.Location = New System.Drawing.Point(198, 20)
        Me.optTaskWorkTotal.Name = "optTaskWorkTotal"
        Me.optTaskWorkTotal.Size = New System.Drawing.Size(77, 17)
        Me.optTaskWorkTotal.TabIndex = 2
        Me.optTaskWorkTotal.TabStop = True
        Me.optTaskWorkTotal.Text = "Total Work"
        Me.optTaskWorkTotal.UseVisualStyleBackColor = True
        '
        'lblCost2
        '
        Me.lblCost2.AutoSize = True
        Me.lblCost2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCost2.Location = New System.Drawing.Point(3, 0)
        Me.lblCost2.Name = "lblCost2"
        Me.lblCost2.Size = New System.Drawing.Size(457, 13)
        Me.lblCost2.TabIndex = 0
        Me.lblCost2.Text = "For calculating 'Total Cost' for published Outlook task item, use work duration of" & _
            ""
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkAllowMemberToChangeRate)
        Me.Panel1.Controls.Add(Me.optRateFromMember)
        Me.Panel1.Controls.Add(Me.optRateFromTask)
        Me.Panel1.Controls.Add(Me.optRateFromProject)
        Me.Panel1.Controls.Add(Me.lblCost1)
        Me.Panel1.Location = New System.Drawing.Point(6, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(660, 65)
        Me.Panel1.TabIndex = 0
        '
        'chkAllowMemberToChangeRate
        '
        Me.chkAllowMemberToChangeRate.AutoSize = True
        Me.chkAllowMemberToChangeRate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowMemberToChangeRate.Location = New System.Drawing.Point(376, 42)
        Me.chkAllowMemberToChangeRate.Name = "chkAllowMemberToChangeRate"
        Me.chkAllowMemberToChangeRate.Size = New System.Drawing.Size(169, 17)
        Me.chkAllowMemberToChangeRate.TabIndex = 4
        Me.chkAllowMemberToChangeRate.Text = "Allow member to change Rate"
        Me.chkAllowMemberToChangeRate.UseVisualStyleBackColor = True
        '
        'optRateFromMember
        '
        Me.optRateFromMember.AutoSize = True
        Me.optRateFromMember.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRateFromMember.Location = New System.Drawing.Point(376, 19)
        Me.optRateFromMember.Name = "optRateFromMember"
        Me.optRateFromMember.Size = New System.Drawing.Size(63, 17)
        Me.optRateFromMember.TabIndex = 3
        Me.optRateFromMember.TabStop = True
        Me.optRateFromMember.Text = "Member"
        Me.optRateFromMember.UseVisualStyleBackColor = True
        '
        'optRateFromTask
        '
        Me.optRateFromTask.AutoSize = True
        Me.optRateFromTask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRateFromTask.Location = New System.Drawing.Point(198, 19)
        Me.optRateFromTask.Name = "optRateFromTask"
        Me.optRateFromTask.Size = New System.Drawing.Size(61, 17)
        Me.optRateFromTask.TabIndex = 2
        Me.optRateFromTask.TabStop = True
        Me.optRateFromTask.Text = "Activity"
        Me.optRateFromTask.UseVisualStyleBackColor = True
        '
        'optRateFromProject
        '
        Me.optRateFromProject.AutoSize = True
        Me.optRateFromProject.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRateFromProject.Location = New System.Drawing.Point(23, 16)
        Me.optRateFromProject.Name = "optRateFromProject"
        Me.optRateFromProject.Size = New System.Drawing.Size(59, 17)
        Me.optRateFromProject.TabIndex = 1
        Me.optRateFromProject.TabStop = True
        Me.optRateFromProject.Text = "Project"
        Me.optRateFromProject.UseVisualStyleBackColor = True
        '
        'lblCost1
        '
        Me.lblCost1.AutoSize = True
        Me.lblCost1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCost1.Location = New System.Drawing.Point(3, 0)
        Me.lblCost1.Name = "lblCost1"
        Me.lblCost1.Size = New System.Drawing.Size(387, 13)
        Me.lblCost1.TabIndex = 0
        Me.lblCost1.Text = "For calculating 'Total Cost' for published timesheets, use the rate of"
        '
        'FrameDates
        '
        Me.FrameDates.Controls.Add(Me.Panel6)
        Me.FrameDates.Controls.Add(Me.Panel5)
        Me.FrameDates.Controls.Add(Me.Panel4)
        Me.FrameDates.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameDates.Location = New System.Drawing.Point(6, 78)
        Me.FrameDates.Name = "FrameDates"
        Me.FrameDates.Size = New System.Drawing.Size(680, 159)
        Me.FrameDates.TabIndex = 4
        Me.FrameDates.TabStop = False
        Me.FrameDates.Text = "Start, Due, End dates for tagged item"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.optWhichDueDateActivity)
        Me.Panel6.Controls.Add(Me.optWhichDueDateProject)
        Me.Panel6.Controls.Add(Me.chkUpdateTaskDueDateWith)
        Me.Panel6.Location = New System.Drawing.Point(9, 100)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(657, 50)
        Me.Panel6.TabIndex = 2
        '
        'optWhichDueDateActivity
        '
        Me.optWhichDueDateActivity.AutoSize = True
        Me.optWhichDueDateActivity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWhichDueDateActivity.Location = New System.Drawing.Point(195, 26)
        Me.optWhichDueDateActivity.Name = "optWhichDueDateActivity"
        Me.optWhichDueDateActivity.Size = New System.Drawing.Size(109, 17)
        Me.optWhichDueDateActivity.TabIndex = 2
        Me.optWhichDueDateActivity.TabStop = True
        Me.optWhichDueDateActivity.Text = "Activity Due Date"
        Me.optWhichDueDateActivity.UseVisualStyleBackColor = True
        '
        'optWhichDueDateProject
        '
        Me.optWhichDueDateProject.AutoSize = True
        Me.optWhichDueDateProject.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWhichDueDateProject.Location = New System.Drawing.Point(20, 26)
        Me.optWhichDueDateProject.Name = "optWhichDueDateProject"
        Me.optWhichDueDateProject.Size = New System.Drawing.Size(115, 17)
        Me.optWhichDueDateProject.TabIndex = 1
        Me.optWhichDueDateProject.TabStop = True
        Me.optWhichDueDateProject.Text = "Project Finish Date"
        Me.optWhichDueDateProject.UseVisualStyleBackColor = True
        '
        'chkUpdateTaskDueDateWith
        '
        Me.chkUpdateTaskDueDateWith.AutoSize = True
        Me.chkUpdateTaskDueDateWith.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUpdateTaskDueDateWith.Location = New System.Drawing.Point(3, 3)
        Me.chkUpdateTaskDueDateWith.Name = "chkUpdateTaskDueDateWith"
        Me.chkUpdateTaskDueDateWith.Size = New System.Drawing.Size(294, 17)
        Me.chkUpdateTaskDueDateWith.TabIndex = 0
        Me.chkUpdateTaskDueDateWith.Text = "For task item, update Due Date of the item with"
        Me.chkUpdateTaskDueDateWith.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.optWhichEndDateActivity)
        Me.Panel5.Controls.Add(Me.optWhichEndDateProject)
        Me.Panel5.Controls.Add(Me.chkUpdateAppointmentEndDateWith)
        Me.Panel5.Location = New System.Drawing.Point(9, 45)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(657, 49)
        Me.Panel5.TabIndex = 1
        '
        'optWhichEndDateActivity
        '
        Me.optWhichEndDateActivity.AutoSize = True
        Me.optWhichEndDateActivity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWhichEndDateActivity.Location = New System.Drawing.Point(195, 21)
        Me.optWhichEndDateActivity.Name = "optWhichEndDateActivity"
        Me.optWhichEndDateActivity.Size = New System.Drawing.Size(109, 17)
        Me.optWhichEndDateActivity.TabIndex = 2
        Me.optWhichEndDateActivity.TabStop = True
        Me.optWhichEndDateActivity.Text = "Activity Due Date"
        Me.optWhichEndDateActivity.UseVisualStyleBackColor = True
        '
        'optWhichEndDateProject
        '
        Me.optWhichEndDateProject.AutoSize = True
        Me.optWhichEndDateProject.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optWhichEndDateProject.Location = New System.Drawing.Point(20, 21)
        Me.optWhichEndDateProject.Name = "optWhichEndDateProject"
        Me.optWhichEndDateProject.Size = New System.Drawing.Size(115, 17)
        Me.optWhichEndDateProject.TabIndex = 1
        Me.optWhichEndDateProject.TabStop = True
        Me.optWhichEndDateProject.Text = "Project Finish Date"
        Me.optWhichEndDateProject.UseVisualStyleBackColor = True
        '
        'chkUpdateAppointmentEndDateWith
        '
        Me.chkUpdateAppointmentEndDateWith.AutoSize = True
        Me.chkUpdateAppointmentEndDateWith.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUpdateAppointmentEndDateWith.Location = New System.Drawing.Point(3, 3)
        Me.chkUpdateAppointmentEndDateWith.Name = "chkUpdateAppointmentEndDateWith"
        Me.chkUpdateAppointmentEndDateWith.Size = New System.Drawing.Size(340, 17)
        Me.chkUpdateAppointmentEndDateWith.TabIndex = 0
        Me.chkUpdateAppointmentEndDateWith.Text = "For appointment item, update End Date of the item with"
        Me.chkUpdateAppointmentEndDateWith.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.chkUpdateItemStartDateWithProjectStartDate)
        Me.Panel4.Location = New System.Drawing.Point(9, 20)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(657, 19)
        Me.Panel4.TabIndex = 0
        '
        'chkUpdateItemStartDateWithProjectStartDate
        '
        Me.chkUpdateItemStartDateWithProjectStartDate.AutoSize = True
        Me.chkUpdateItemStartDateWithProjectStartDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUpdateItemStartDateWithProjectStartDate.Location = New System.Drawing.Point(0, 2)
        Me.chkUpdateItemStartDateWithProjectStartDate.Name = "chkUpdateItemStartDateWithProjectStartDate"
        Me.chkUpdateItemStartDateWithProjectStartDate.Size = New System.Drawing.Size(349, 17)
        Me.chkUpdateItemStartDateWithProjectStartDate.TabIndex = 0
        Me.chkUpdateItemStartDateWithProjectStartDate.Text = "Update Start Date of the item with the Project Start Date"
        Me.chkUpdateItemStartDateWithProjectStartDate.UseVisualStyleBackColor = True
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.optSharePointHours)
        Me.Panel9.Controls.Add(Me.optSharePointMinutes)
        Me.Panel9.Controls.Add(Me.lblSaveDurationInDB)
        Me.Panel9.Location = New System.Drawing.Point(6, 47)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(678, 25)
        Me.Panel9.TabIndex = 2
        '
        'optSharePointHours
        '
        Me.optSharePointHours.AutoSize = True
        Me.optSharePointHours.Location = New System.Drawing.Point(517, 3)
        Me.optSharePointHours.Name = "optSharePointHours"
        Me.optSharePointHours.Size = New System.Drawing.Size(53, 17)
        Me.optSharePointHours.TabIndex = 2
        Me.optSharePointHours.TabStop = True
        Me.optSharePointHours.Text = "Hours"
        Me.optSharePointHours.UseVisualStyleBackColor = True
        '
        'optSharePointMinutes
        '
        Me.optSharePointMinutes.AutoSize = True
        Me.optSharePointMinutes.Location = New System.Drawing.Point(380, 1)
        Me.optSharePointMinutes.Name = "optSharePointMinutes"
        Me.optSharePointMinutes.Size = New System.Drawing.Size(62, 17)
        Me.optSharePointMinutes.TabIndex = 1
        Me.optSharePointMinutes.TabStop = True
        Me.optSharePointMinutes.Text = "Minutes"
        Me.optSharePointMinutes.UseVisualStyleBackColor = True
        '
        'lblSaveDurationInDB
        '
        Me.lblSaveDurationInDB.AutoSize = True
        Me.lblSaveDurationInDB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaveDurationInDB.Location = New System.Drawing.Point(3, 5)
        Me.lblSaveDurationInDB.Name = "lblSaveDurationInDB"
        Me.lblSaveDurationInDB.Size = New System.Drawing.Size(245, 13)
        Me.lblSaveDurationInDB.TabIndex = 0
        Me.lblSaveDurationInDB.Text = "Show Duration/Billable Hours in Reports in"
        '
        'tbTab
        '
        Me.tbTab.Controls.Add(Me.tpGeneral)
        Me.tbTab.Controls.Add(Me.tpTotalCost)
        Me.tbTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbTab.Location = New System.Drawing.Point(0, 0)
        Me.tbTab.Name = "tbTab"
        Me.tbTab.SelectedIndex = 0
        Me.tbTab.Size = New System.Drawing.Size(705, 430)
        Me.tbTab.TabIndex = 5
        '
        'tpGeneral
        '
        Me.tpGeneral.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tpGeneral.Controls.Add(Me.chkPromptMeOnClickingNotifyButton)
        Me.tpGeneral.Controls.Add(Me.FrameDates)
        Me.tpGeneral.Controls.Add(Me.Panel9)
        Me.tpGeneral.Controls.Add(Me.chkAllowEditOfEmailToReport)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(697, 404)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General"
        '
        'tpTotalCost
        '
        Me.tpTotalCost.Controls.Add(Me.frameTotalCostSettings)
        Me.tpTotalCost.Location = New System.Drawing.Point(4, 22)
        Me.tpTotalCost.Name = "tpTotalCost"
        Me.tpTotalCost.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTotalCost.Size = New System.Drawing.Size(697, 404)
        Me.tpTotalCost.TabIndex = 1
        Me.tpTotalCost.Text = "Total Cost"
        Me.tpTotalCost.UseVisualStyleBackColor = True
        '
        'ucAdvancedOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbTab)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ucAdvancedOptions"
        Me.Size = New System.Drawing.Size(705, 430)
        Me.frameTotalCostSettings.ResumeLayout(False)
        Me.panelTotalCostUse.ResumeLayout(False)
        Me.panelTotalCostUse.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.FrameDates.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.tbTab.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.tpTotalCost.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkPromptMeOnClickingNotifyButton As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowEditOfEmailToReport As System.Windows.Forms.CheckBox
    Friend WithEvents frameTotalCostSettings As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblCost3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblCost2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblCost1 As System.Windows.Forms.Label
    Friend WithEvents FrameDates As System.Windows.Forms.GroupBox
    Friend WithEvents optRateIntervalCustom As System.Windows.Forms.RadioButton
    Friend WithEvents optRateIntervalHour As System.Windows.Forms.RadioButton
    Friend WithEvents optTaskWorkTotal As System.Windows.Forms.RadioButton
    Friend WithEvents optRateFromMember As System.Windows.Forms.RadioButton
    Friend WithEvents optRateFromTask As System.Windows.Forms.RadioButton
    Friend WithEvents optRateFromProject As System.Windows.Forms.RadioButton
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents optWhichDueDateActivity As System.Windows.Forms.RadioButton
    Friend WithEvents optWhichDueDateProject As System.Windows.Forms.RadioButton
    Friend WithEvents chkUpdateTaskDueDateWith As System.Windows.Forms.CheckBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents optWhichEndDateActivity As System.Windows.Forms.RadioButton
    Friend WithEvents optWhichEndDateProject As System.Windows.Forms.RadioButton
    Friend WithEvents chkUpdateAppointmentEndDateWith As System.Windows.Forms.CheckBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents chkUpdateItemStartDateWithProjectStartDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowMemberToChangeRate As System.Windows.Forms.CheckBox
    Friend WithEvents lblHrs As System.Windows.Forms.Label
    Friend WithEvents txtHours As System.Windows.Forms.TextBox
    Friend WithEvents optTaskWorkActual As System.Windows.Forms.RadioButton
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents optSharePointHours As System.Windows.Forms.RadioButton
    Friend WithEvents optSharePointMinutes As System.Windows.Forms.RadioButton
    Friend WithEvents lblSaveDurationInDB As System.Windows.Forms.Label
    Friend WithEvents tbTab As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tpTotalCost As System.Windows.Forms.TabPage
    Friend WithEvents panelTotalCostUse As System.Windows.Forms.Panel
    Friend WithEvents chkHideBillableHours As System.Windows.Forms.CheckBox
    Friend WithEvents lblCost4 As System.Windows.Forms.Label
    Friend WithEvents optDuration As System.Windows.Forms.RadioButton
    Friend WithEvents optBillableHours As System.Windows.Forms.RadioButton

End Class
