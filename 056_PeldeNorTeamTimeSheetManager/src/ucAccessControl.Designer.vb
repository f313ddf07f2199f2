<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucAccessControl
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
        Me.gbAllowReporting = New System.Windows.Forms.GroupBox()
        Me.chkTaskItem = New System.Windows.Forms.CheckBox()
        Me.lstNotAllowed = New System.Windows.Forms.ListBox()
        Me.cmdAddTechnician = New System.Windows.Forms.Button()
        Me.cmdRemoveTechnician = New System.Windows.Forms.Button()
        Me.lstAllowed = New System.Windows.Forms.ListBox()
        Me.gbAdminAccessOptions = New System.Windows.Forms.GroupBox()
        Me.chkAllowMemberOLAPAll = New System.Windows.Forms.CheckBox()
        Me.chkAllowMemberSummaryReportsAll = New System.Windows.Forms.CheckBox()
        Me.chkAllowMemberToAddTask = New System.Windows.Forms.CheckBox()
        Me.chkAllowMemberToAddProject = New System.Windows.Forms.CheckBox()
        Me.lblNoAdminAccess = New System.Windows.Forms.Label()
        Me.lblAdminAccess = New System.Windows.Forms.Label()
        Me.lblAccessControl = New System.Windows.Forms.CheckBox()
        Me.gbAllowReporting.SuspendLayout()
        Me.gbAdminAccessOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbAllowReporting
        '
        Me.gbAllowReporting.Controls.Add(Me.chkTaskItem)
        Me.gbAllowReporting.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbAllowReporting.Location = New System.Drawing.Point(6, 3)
        Me.gbAllowReporting.Name = "gbAllowReporting"
        Me.gbAllowReporting.Size = New System.Drawing.Size(692, 43)
        Me.gbAllowReporting.TabIndex = 1
        Me.gbAllowReporting.TabStop = False
        Me.gbAllowReporting.Text = "Also Allow reporting for the following Outlook items"
        '
        'chkTaskItem
        '
        Me.chkTaskItem.AutoSize = True
        Me.chkTaskItem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTaskItem.Location = New System.Drawing.Point(12, 20)
        Me.chkTaskItem.Name = "chkTaskItem"
        Me.chkTaskItem.Size = New System.Drawing.Size(73, 17)
        Me.chkTaskItem.TabIndex = 0
        Me.chkTaskItem.Text = "Task Item"
        Me.chkTaskItem.UseVisualStyleBackColor = True
        '
        'lstNotAllowed
        '
        Me.lstNotAllowed.BackColor = System.Drawing.Color.MistyRose
        Me.lstNotAllowed.FormattingEnabled = True
        Me.lstNotAllowed.Location = New System.Drawing.Point(28, 90)
        Me.lstNotAllowed.Name = "lstNotAllowed"
        Me.lstNotAllowed.Size = New System.Drawing.Size(284, 212)
        Me.lstNotAllowed.TabIndex = 2
        '
        'cmdAddTechnician
        '
        Me.cmdAddTechnician.Location = New System.Drawing.Point(322, 90)
        Me.cmdAddTechnician.Name = "cmdAddTechnician"
        Me.cmdAddTechnician.Size = New System.Drawing.Size(57, 34)
        Me.cmdAddTechnician.TabIndex = 3
        Me.cmdAddTechnician.Text = ">>"
        Me.cmdAddTechnician.UseVisualStyleBackColor = True
        '
        'cmdRemoveTechnician
        '
        Me.cmdRemoveTechnician.Location = New System.Drawing.Point(322, 130)
        Me.cmdRemoveTechnician.Name = "cmdRemoveTechnician"
        Me.cmdRemoveTechnician.Size = New System.Drawing.Size(57, 34)
        Me.cmdRemoveTechnician.TabIndex = 4
        Me.cmdRemoveTechnician.Text = "<<"
        Me.cmdRemoveTechnician.UseVisualStyleBackColor = True
        '
        'lstAllowed
        '
        Me.lstAllowed.BackColor = System.Drawing.Color.Honeydew
        Me.lstAllowed.FormattingEnabled = True
        Me.lstAllowed.Location = New System.Drawing.Point(385, 90)
        Me.lstAllowed.Name = "lstAllowed"
        Me.lstAllowed.Size = New System.Drawing.Size(313, 212)
        Me.lstAllowed.TabIndex = 5
        '
        'gbAdminAccessOptions
        '
        Me.gbAdminAccessOptions.Controls.Add(Me.chkAllowMemberOLAPAll)
        Me.gbAdminAccessOptions.Controls.Add(Me.chkAllowMemberSummaryReportsAll)
        Me.gbAdminAccessOptions.Controls.Add(Me.chkAllowMemberToAddTask)
        Me.gbAdminAccessOptions.Controls.Add(Me.chkAllowMemberToAddProject)
        Me.gbAdminAccessOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbAdminAccessOptions.Location = New System.Drawing.Point(26, 308)
        Me.gbAdminAccessOptions.Name = "gbAdminAccessOptions"
        Me.gbAdminAccessOptions.Size = New System.Drawing.Size(672, 113)
        Me.gbAdminAccessOptions.TabIndex = 6
        Me.gbAdminAccessOptions.TabStop = False
        Me.gbAdminAccessOptions.Text = "Allow members with admin-access to"
        '
        'chkAllowMemberOLAPAll
        '
        Me.chkAllowMemberOLAPAll.AutoSize = True
        Me.chkAllowMemberOLAPAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowMemberOLAPAll.Location = New System.Drawing.Point(12, 76)
        Me.chkAllowMemberOLAPAll.Name = "chkAllowMemberOLAPAll"
        Me.chkAllowMemberOLAPAll.Size = New System.Drawing.Size(338, 17)
        Me.chkAllowMemberOLAPAll.TabIndex = 5
        Me.chkAllowMemberOLAPAll.Text = "View OLAP Statistics on all published timesheets (for all members)"
        Me.chkAllowMemberOLAPAll.UseVisualStyleBackColor = True
        '
        'chkAllowMemberSummaryReportsAll
        '
        Me.chkAllowMemberSummaryReportsAll.AutoSize = True
        Me.chkAllowMemberSummaryReportsAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowMemberSummaryReportsAll.Location = New System.Drawing.Point(12, 58)
        Me.chkAllowMemberSummaryReportsAll.Name = "chkAllowMemberSummaryReportsAll"
        Me.chkAllowMemberSummaryReportsAll.Size = New System.Drawing.Size(388, 17)
        Me.chkAllowMemberSummaryReportsAll.TabIndex = 4
        Me.chkAllowMemberSummaryReportsAll.Text = "View Search/Summary Reports on all published timesheets (for all members)"
        Me.chkAllowMemberSummaryReportsAll.UseVisualStyleBackColor = True
        '
        'chkAllowMemberToAddTask
        '
        Me.chkAllowMemberToAddTask.AutoSize = True
        Me.chkAllowMemberToAddTask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowMemberToAddTask.Location = New System.Drawing.Point(12, 36)
        Me.chkAllowMemberToAddTask.Name = "chkAllowMemberToAddTask"
        Me.chkAllowMemberToAddTask.Size = New System.Drawing.Size(139, 17)
        Me.chkAllowMemberToAddTask.TabIndex = 2
        Me.chkAllowMemberToAddTask.Text = "Add their own Activities"
        Me.chkAllowMemberToAddTask.UseVisualStyleBackColor = True
        '
        'chkAllowMemberToAddProject
        '
        Me.chkAllowMemberToAddProject.AutoSize = True
        Me.chkAllowMemberToAddProject.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowMemberToAddProject.Location = New System.Drawing.Point(12, 20)
        Me.chkAllowMemberToAddProject.Name = "chkAllowMemberToAddProject"
        Me.chkAllowMemberToAddProject.Size = New System.Drawing.Size(135, 17)
        Me.chkAllowMemberToAddProject.TabIndex = 1
        Me.chkAllowMemberToAddProject.Text = "Add their own Projects"
        Me.chkAllowMemberToAddProject.UseVisualStyleBackColor = True
        '
        'lblNoAdminAccess
        '
        Me.lblNoAdminAccess.AutoSize = True
        Me.lblNoAdminAccess.Location = New System.Drawing.Point(24, 73)
        Me.lblNoAdminAccess.Name = "lblNoAdminAccess"
        Me.lblNoAdminAccess.Size = New System.Drawing.Size(154, 13)
        Me.lblNoAdminAccess.TabIndex = 7
        Me.lblNoAdminAccess.Text = "Members with no admin access"
        '
        'lblAdminAccess
        '
        Me.lblAdminAccess.AutoSize = True
        Me.lblAdminAccess.Location = New System.Drawing.Point(382, 73)
        Me.lblAdminAccess.Name = "lblAdminAccess"
        Me.lblAdminAccess.Size = New System.Drawing.Size(139, 13)
        Me.lblAdminAccess.TabIndex = 8
        Me.lblAdminAccess.Text = "Members with admin access"
        '
        'lblAccessControl
        '
        Me.lblAccessControl.AutoSize = True
        Me.lblAccessControl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccessControl.Location = New System.Drawing.Point(6, 55)
        Me.lblAccessControl.Name = "lblAccessControl"
        Me.lblAccessControl.Size = New System.Drawing.Size(184, 17)
        Me.lblAccessControl.TabIndex = 10
        Me.lblAccessControl.Text = "Access control for members"
        Me.lblAccessControl.UseVisualStyleBackColor = True
        '
        'ucAccessControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblAccessControl)
        Me.Controls.Add(Me.lstNotAllowed)
        Me.Controls.Add(Me.lstAllowed)
        Me.Controls.Add(Me.lblAdminAccess)
        Me.Controls.Add(Me.lblNoAdminAccess)
        Me.Controls.Add(Me.gbAdminAccessOptions)
        Me.Controls.Add(Me.cmdRemoveTechnician)
        Me.Controls.Add(Me.cmdAddTechnician)
        Me.Controls.Add(Me.gbAllowReporting)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucAccessControl"
        Me.Size = New System.Drawing.Size(705, 430)
        Me.gbAllowReporting.ResumeLayout(False)
        Me.gbAllowReporting.PerformLayout()
        Me.gbAdminAccessOptions.ResumeLayout(False)
        Me.gbAdminAccessOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbAllowReporting As System.Windows.Forms.GroupBox
    Friend WithEvents chkTaskItem As System.Windows.Forms.CheckBox
    Friend WithEvents lstNotAllowed As System.Windows.Forms.ListBox
    Friend WithEvents cmdAddTechnician As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveTechnician As System.Windows.Forms.Button
    Friend WithEvents lstAllowed As System.Windows.Forms.ListBox
    Friend WithEvents gbAdminAccessOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkAllowMemberOLAPAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowMemberSummaryReportsAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowMemberToAddTask As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowMemberToAddProject As System.Windows.Forms.CheckBox
    Friend WithEvents lblNoAdminAccess As System.Windows.Forms.Label
    Friend WithEvents lblAdminAccess As System.Windows.Forms.Label
    Friend WithEvents lblAccessControl As System.Windows.Forms.CheckBox
End Class
