<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucReportingOptions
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
        Me.chkReportFromDefaultCalendarOnly = New System.Windows.Forms.CheckBox()
        Me.chkReportFromDefaultTaskFolderOnly = New System.Windows.Forms.CheckBox()
        Me.chkAllowMembersToWithdrawReportedData = New System.Windows.Forms.CheckBox()
        Me.chkAllowUpdateToReportedData = New System.Windows.Forms.CheckBox()
        Me.chkPreventPostingItemWithExpiredTask = New System.Windows.Forms.CheckBox()
        Me.chkPreventPostingItemWithExpiredProjects = New System.Windows.Forms.CheckBox()
        Me.chkPreventPostingItemLessThan = New System.Windows.Forms.CheckBox()
        Me.txtMinimumPostingWorkTime = New System.Windows.Forms.TextBox()
        Me.frameRepository = New System.Windows.Forms.GroupBox()
        Me.cmdRepositoryAppointmentPublicFolder = New System.Windows.Forms.Button()
        Me.cmdRepositoryTaskPublicFolder = New System.Windows.Forms.Button()
        Me.txtRepositoryAppointmentPublicFolder = New System.Windows.Forms.TextBox()
        Me.chkCopyReportedAppointmentItemTo = New System.Windows.Forms.CheckBox()
        Me.txtRepositoryTaskPublicFolder = New System.Windows.Forms.TextBox()
        Me.chkCopyReportedTaskItemTo = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.optReportedBySharedCalendarName = New System.Windows.Forms.RadioButton()
        Me.optReportedByCurrentUser = New System.Windows.Forms.RadioButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.optUseFromMasterOnlyEmpty = New System.Windows.Forms.RadioButton()
        Me.optUseOccurence = New System.Windows.Forms.RadioButton()
        Me.optUseFromMaster = New System.Windows.Forms.RadioButton()
        Me.lblRecurringAppointmentMasterPublish = New System.Windows.Forms.Label()
        Me.chkRetainOriginalReportedByUser = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.frameRepository.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkReportFromDefaultCalendarOnly
        '
        Me.chkReportFromDefaultCalendarOnly.AutoSize = True
        Me.chkReportFromDefaultCalendarOnly.Location = New System.Drawing.Point(6, 7)
        Me.chkReportFromDefaultCalendarOnly.Name = "chkReportFromDefaultCalendarOnly"
        Me.chkReportFromDefaultCalendarOnly.Size = New System.Drawing.Size(367, 17)
        Me.chkReportFromDefaultCalendarOnly.TabIndex = 0
        Me.chkReportFromDefaultCalendarOnly.Text = "For appointments, only allow reporting from the default calendar folder"
        Me.chkReportFromDefaultCalendarOnly.UseVisualStyleBackColor = True
        '
        'chkReportFromDefaultTaskFolderOnly
        '
        Me.chkReportFromDefaultTaskFolderOnly.AutoSize = True
        Me.chkReportFromDefaultTaskFolderOnly.Location = New System.Drawing.Point(6, 24)
        Me.chkReportFromDefaultTaskFolderOnly.Name = "chkReportFromDefaultTaskFolderOnly"
        Me.chkReportFromDefaultTaskFolderOnly.Size = New System.Drawing.Size(306, 17)
        Me.chkReportFromDefaultTaskFolderOnly.TabIndex = 1
        Me.chkReportFromDefaultTaskFolderOnly.Text = "For tasks, only allow reporting from the default task folder"
        Me.chkReportFromDefaultTaskFolderOnly.UseVisualStyleBackColor = True
        '
        'chkAllowMembersToWithdrawReportedData
        '
        Me.chkAllowMembersToWithdrawReportedData.AutoSize = True
        Me.chkAllowMembersToWithdrawReportedData.Location = New System.Drawing.Point(6, 64)
        Me.chkAllowMembersToWithdrawReportedData.Name = "chkAllowMembersToWithdrawReportedData"
        Me.chkAllowMembersToWithdrawReportedData.Size = New System.Drawing.Size(255, 17)
        Me.chkAllowMembersToWithdrawReportedData.TabIndex = 3
        Me.chkAllowMembersToWithdrawReportedData.Text = "Allow members to withdraw published timesheet"
        Me.chkAllowMembersToWithdrawReportedData.UseVisualStyleBackColor = True
        '
        'chkAllowUpdateToReportedData
        '
        Me.chkAllowUpdateToReportedData.AutoSize = True
        Me.chkAllowUpdateToReportedData.Location = New System.Drawing.Point(6, 47)
        Me.chkAllowUpdateToReportedData.Name = "chkAllowUpdateToReportedData"
        Me.chkAllowUpdateToReportedData.Size = New System.Drawing.Size(245, 17)
        Me.chkAllowUpdateToReportedData.TabIndex = 2
        Me.chkAllowUpdateToReportedData.Text = "Allow members to update published timesheet"
        Me.chkAllowUpdateToReportedData.UseVisualStyleBackColor = True
        '
        'chkPreventPostingItemWithExpiredTask
        '
        Me.chkPreventPostingItemWithExpiredTask.AutoSize = True
        Me.chkPreventPostingItemWithExpiredTask.Location = New System.Drawing.Point(6, 117)
        Me.chkPreventPostingItemWithExpiredTask.Name = "chkPreventPostingItemWithExpiredTask"
        Me.chkPreventPostingItemWithExpiredTask.Size = New System.Drawing.Size(530, 17)
        Me.chkPreventPostingItemWithExpiredTask.TabIndex = 7
        Me.chkPreventPostingItemWithExpiredTask.Text = "Prevent members from publishing timesheets with expired activities (valid if Activ" & _
    "ity Due date is specified)"
        Me.chkPreventPostingItemWithExpiredTask.UseVisualStyleBackColor = True
        '
        'chkPreventPostingItemWithExpiredProjects
        '
        Me.chkPreventPostingItemWithExpiredProjects.AutoSize = True
        Me.chkPreventPostingItemWithExpiredProjects.Location = New System.Drawing.Point(6, 98)
        Me.chkPreventPostingItemWithExpiredProjects.Name = "chkPreventPostingItemWithExpiredProjects"
        Me.chkPreventPostingItemWithExpiredProjects.Size = New System.Drawing.Size(533, 17)
        Me.chkPreventPostingItemWithExpiredProjects.TabIndex = 6
        Me.chkPreventPostingItemWithExpiredProjects.Text = "Prevent members from publishing timesheets with expired projects (valid if Projec" & _
    "t Finish date is specified)"
        Me.chkPreventPostingItemWithExpiredProjects.UseVisualStyleBackColor = True
        '
        'chkPreventPostingItemLessThan
        '
        Me.chkPreventPostingItemLessThan.AutoSize = True
        Me.chkPreventPostingItemLessThan.Location = New System.Drawing.Point(6, 181)
        Me.chkPreventPostingItemLessThan.Name = "chkPreventPostingItemLessThan"
        Me.chkPreventPostingItemLessThan.Size = New System.Drawing.Size(291, 17)
        Me.chkPreventPostingItemLessThan.TabIndex = 9
        Me.chkPreventPostingItemLessThan.Text = "Don't allow publishing of timesheets with work less than"
        Me.chkPreventPostingItemLessThan.UseVisualStyleBackColor = True
        '
        'txtMinimumPostingWorkTime
        '
        Me.txtMinimumPostingWorkTime.Location = New System.Drawing.Point(345, 181)
        Me.txtMinimumPostingWorkTime.Name = "txtMinimumPostingWorkTime"
        Me.txtMinimumPostingWorkTime.Size = New System.Drawing.Size(103, 21)
        Me.txtMinimumPostingWorkTime.TabIndex = 10
        '
        'frameRepository
        '
        Me.frameRepository.Controls.Add(Me.cmdRepositoryAppointmentPublicFolder)
        Me.frameRepository.Controls.Add(Me.cmdRepositoryTaskPublicFolder)
        Me.frameRepository.Controls.Add(Me.txtRepositoryAppointmentPublicFolder)
        Me.frameRepository.Controls.Add(Me.chkCopyReportedAppointmentItemTo)
        Me.frameRepository.Controls.Add(Me.txtRepositoryTaskPublicFolder)
        Me.frameRepository.Controls.Add(Me.chkCopyReportedTaskItemTo)
        Me.frameRepository.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameRepository.Location = New System.Drawing.Point(6, 6)
        Me.frameRepository.Name = "frameRepository"
        Me.frameRepository.Size = New System.Drawing.Size(685, 131)
        Me.frameRepository.TabIndex = 0
        Me.frameRepository.TabStop = False
        Me.frameRepository.Text = "Optional Reported Item Repository"
        '
        'cmdRepositoryAppointmentPublicFolder
        '
        Me.cmdRepositoryAppointmentPublicFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRepositoryAppointmentPublicFolder.Location = New System.Drawing.Point(501, 91)
        Me.cmdRepositoryAppointmentPublicFolder.Name = "cmdRepositoryAppointmentPublicFolder"
        Me.cmdRepositoryAppointmentPublicFolder.Size = New System.Drawing.Size(83, 24)
        Me.cmdRepositoryAppointmentPublicFolder.TabIndex = 5
        Me.cmdRepositoryAppointmentPublicFolder.Text = "Pick Folder..."
        Me.cmdRepositoryAppointmentPublicFolder.UseVisualStyleBackColor = True
        '
        'cmdRepositoryTaskPublicFolder
        '
        Me.cmdRepositoryTaskPublicFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRepositoryTaskPublicFolder.Location = New System.Drawing.Point(501, 40)
        Me.cmdRepositoryTaskPublicFolder.Name = "cmdRepositoryTaskPublicFolder"
        Me.cmdRepositoryTaskPublicFolder.Size = New System.Drawing.Size(83, 24)
        Me.cmdRepositoryTaskPublicFolder.TabIndex = 2
        Me.cmdRepositoryTaskPublicFolder.Text = "Pick Folder..."
        Me.cmdRepositoryTaskPublicFolder.UseVisualStyleBackColor = True
        '
        'txtRepositoryAppointmentPublicFolder
        '
        Me.txtRepositoryAppointmentPublicFolder.BackColor = System.Drawing.Color.Linen
        Me.txtRepositoryAppointmentPublicFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRepositoryAppointmentPublicFolder.Location = New System.Drawing.Point(34, 94)
        Me.txtRepositoryAppointmentPublicFolder.Name = "txtRepositoryAppointmentPublicFolder"
        Me.txtRepositoryAppointmentPublicFolder.ReadOnly = True
        Me.txtRepositoryAppointmentPublicFolder.Size = New System.Drawing.Size(461, 21)
        Me.txtRepositoryAppointmentPublicFolder.TabIndex = 4
        '
        'chkCopyReportedAppointmentItemTo
        '
        Me.chkCopyReportedAppointmentItemTo.AutoSize = True
        Me.chkCopyReportedAppointmentItemTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCopyReportedAppointmentItemTo.Location = New System.Drawing.Point(16, 71)
        Me.chkCopyReportedAppointmentItemTo.Name = "chkCopyReportedAppointmentItemTo"
        Me.chkCopyReportedAppointmentItemTo.Size = New System.Drawing.Size(343, 17)
        Me.chkCopyReportedAppointmentItemTo.TabIndex = 3
        Me.chkCopyReportedAppointmentItemTo.Text = "Place a copy of the reported appointment item to this public folder"
        Me.chkCopyReportedAppointmentItemTo.UseVisualStyleBackColor = True
        '
        'txtRepositoryTaskPublicFolder
        '
        Me.txtRepositoryTaskPublicFolder.BackColor = System.Drawing.Color.Linen
        Me.txtRepositoryTaskPublicFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRepositoryTaskPublicFolder.Location = New System.Drawing.Point(34, 43)
        Me.txtRepositoryTaskPublicFolder.Name = "txtRepositoryTaskPublicFolder"
        Me.txtRepositoryTaskPublicFolder.ReadOnly = True
        Me.txtRepositoryTaskPublicFolder.Size = New System.Drawing.Size(461, 21)
        Me.txtRepositoryTaskPublicFolder.TabIndex = 1
        '
        'chkCopyReportedTaskItemTo
        '
        Me.chkCopyReportedTaskItemTo.AutoSize = True
        Me.chkCopyReportedTaskItemTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCopyReportedTaskItemTo.Location = New System.Drawing.Point(16, 20)
        Me.chkCopyReportedTaskItemTo.Name = "chkCopyReportedTaskItemTo"
        Me.chkCopyReportedTaskItemTo.Size = New System.Drawing.Size(303, 17)
        Me.chkCopyReportedTaskItemTo.TabIndex = 0
        Me.chkCopyReportedTaskItemTo.Text = "Place a copy of the reported task item to this public folder"
        Me.chkCopyReportedTaskItemTo.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(454, 185)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "mins"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 214)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(461, 13)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "When reporting from Shared Calendar, ReportedBy field of the timesheet will take " & _
    "the name of"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optReportedBySharedCalendarName)
        Me.Panel1.Controls.Add(Me.optReportedByCurrentUser)
        Me.Panel1.Location = New System.Drawing.Point(9, 230)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(665, 22)
        Me.Panel1.TabIndex = 16
        '
        'optReportedBySharedCalendarName
        '
        Me.optReportedBySharedCalendarName.AutoSize = True
        Me.optReportedBySharedCalendarName.Location = New System.Drawing.Point(300, 2)
        Me.optReportedBySharedCalendarName.Name = "optReportedBySharedCalendarName"
        Me.optReportedBySharedCalendarName.Size = New System.Drawing.Size(173, 17)
        Me.optReportedBySharedCalendarName.TabIndex = 1
        Me.optReportedBySharedCalendarName.Text = "User Name of Shared Calendar"
        Me.optReportedBySharedCalendarName.UseVisualStyleBackColor = True
        '
        'optReportedByCurrentUser
        '
        Me.optReportedByCurrentUser.AutoSize = True
        Me.optReportedByCurrentUser.Checked = True
        Me.optReportedByCurrentUser.Location = New System.Drawing.Point(4, 2)
        Me.optReportedByCurrentUser.Name = "optReportedByCurrentUser"
        Me.optReportedByCurrentUser.Size = New System.Drawing.Size(241, 17)
        Me.optReportedByCurrentUser.TabIndex = 0
        Me.optReportedByCurrentUser.TabStop = True
        Me.optReportedByCurrentUser.Text = "Current User who is performing the reporting"
        Me.optReportedByCurrentUser.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(705, 430)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Controls.Add(Me.lblRecurringAppointmentMasterPublish)
        Me.TabPage1.Controls.Add(Me.chkRetainOriginalReportedByUser)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txtMinimumPostingWorkTime)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.chkReportFromDefaultCalendarOnly)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.chkReportFromDefaultTaskFolderOnly)
        Me.TabPage1.Controls.Add(Me.chkAllowUpdateToReportedData)
        Me.TabPage1.Controls.Add(Me.chkAllowMembersToWithdrawReportedData)
        Me.TabPage1.Controls.Add(Me.chkPreventPostingItemWithExpiredProjects)
        Me.TabPage1.Controls.Add(Me.chkPreventPostingItemWithExpiredTask)
        Me.TabPage1.Controls.Add(Me.chkPreventPostingItemLessThan)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(697, 404)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Reporting"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optUseFromMasterOnlyEmpty)
        Me.Panel2.Controls.Add(Me.optUseOccurence)
        Me.Panel2.Controls.Add(Me.optUseFromMaster)
        Me.Panel2.Location = New System.Drawing.Point(9, 283)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(665, 67)
        Me.Panel2.TabIndex = 18
        '
        'optUseFromMasterOnlyEmpty
        '
        Me.optUseFromMasterOnlyEmpty.AutoSize = True
        Me.optUseFromMasterOnlyEmpty.Location = New System.Drawing.Point(3, 24)
        Me.optUseFromMasterOnlyEmpty.Name = "optUseFromMasterOnlyEmpty"
        Me.optUseFromMasterOnlyEmpty.Size = New System.Drawing.Size(570, 17)
        Me.optUseFromMasterOnlyEmpty.TabIndex = 1
        Me.optUseFromMasterOnlyEmpty.Text = "the project/activity and custom fields of the master only if the corresponding fi" & _
    "eld data is empty in the occurrence"
        Me.optUseFromMasterOnlyEmpty.UseVisualStyleBackColor = True
        '
        'optUseOccurence
        '
        Me.optUseOccurence.AutoSize = True
        Me.optUseOccurence.Location = New System.Drawing.Point(3, 47)
        Me.optUseOccurence.Name = "optUseOccurence"
        Me.optUseOccurence.Size = New System.Drawing.Size(319, 17)
        Me.optUseOccurence.TabIndex = 2
        Me.optUseOccurence.Text = "the project/activity and custom fields of individual occurrence"
        Me.optUseOccurence.UseVisualStyleBackColor = True
        '
        'optUseFromMaster
        '
        Me.optUseFromMaster.AutoSize = True
        Me.optUseFromMaster.Checked = True
        Me.optUseFromMaster.Location = New System.Drawing.Point(3, 3)
        Me.optUseFromMaster.Name = "optUseFromMaster"
        Me.optUseFromMaster.Size = New System.Drawing.Size(409, 17)
        Me.optUseFromMaster.TabIndex = 0
        Me.optUseFromMaster.TabStop = True
        Me.optUseFromMaster.Text = "the same project/activity and custom fields of the master for all the occurrences"
        Me.optUseFromMaster.UseVisualStyleBackColor = True
        '
        'lblRecurringAppointmentMasterPublish
        '
        Me.lblRecurringAppointmentMasterPublish.Location = New System.Drawing.Point(3, 267)
        Me.lblRecurringAppointmentMasterPublish.Name = "lblRecurringAppointmentMasterPublish"
        Me.lblRecurringAppointmentMasterPublish.Size = New System.Drawing.Size(665, 13)
        Me.lblRecurringAppointmentMasterPublish.TabIndex = 17
        Me.lblRecurringAppointmentMasterPublish.Text = "When a recurring appointment is published in master/entire series mode, use"
        '
        'chkRetainOriginalReportedByUser
        '
        Me.chkRetainOriginalReportedByUser.AutoSize = True
        Me.chkRetainOriginalReportedByUser.Location = New System.Drawing.Point(6, 140)
        Me.chkRetainOriginalReportedByUser.Name = "chkRetainOriginalReportedByUser"
        Me.chkRetainOriginalReportedByUser.Size = New System.Drawing.Size(564, 17)
        Me.chkRetainOriginalReportedByUser.TabIndex = 8
        Me.chkRetainOriginalReportedByUser.Text = "When updating existing timesheet from Outlook by another user, retain the origina" & _
    "l user of the ReportedBy field"
        Me.chkRetainOriginalReportedByUser.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage2.Controls.Add(Me.frameRepository)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(697, 404)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Post-Reporting"
        '
        'ucReportingOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ucReportingOptions"
        Me.Size = New System.Drawing.Size(705, 430)
        Me.frameRepository.ResumeLayout(False)
        Me.frameRepository.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkReportFromDefaultCalendarOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkReportFromDefaultTaskFolderOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowMembersToWithdrawReportedData As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowUpdateToReportedData As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreventPostingItemWithExpiredTask As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreventPostingItemWithExpiredProjects As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreventPostingItemLessThan As System.Windows.Forms.CheckBox
    Friend WithEvents txtMinimumPostingWorkTime As System.Windows.Forms.TextBox
    Friend WithEvents frameRepository As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRepositoryAppointmentPublicFolder As System.Windows.Forms.Button
    Friend WithEvents cmdRepositoryTaskPublicFolder As System.Windows.Forms.Button
    Friend WithEvents txtRepositoryAppointmentPublicFolder As System.Windows.Forms.TextBox
    Friend WithEvents chkCopyReportedAppointmentItemTo As System.Windows.Forms.CheckBox
    Friend WithEvents txtRepositoryTaskPublicFolder As System.Windows.Forms.TextBox
    Friend WithEvents chkCopyReportedTaskItemTo As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optReportedBySharedCalendarName As System.Windows.Forms.RadioButton
    Friend WithEvents optReportedByCurrentUser As System.Windows.Forms.RadioButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents chkRetainOriginalReportedByUser As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents optUseOccurence As System.Windows.Forms.RadioButton
    Friend WithEvents optUseFromMaster As System.Windows.Forms.RadioButton
    Friend WithEvents lblRecurringAppointmentMasterPublish As System.Windows.Forms.Label
    Friend WithEvents optUseFromMasterOnlyEmpty As System.Windows.Forms.RadioButton
End Class
