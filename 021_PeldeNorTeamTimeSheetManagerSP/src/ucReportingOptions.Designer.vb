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
        Me.chkUploadMSG = New System.Windows.Forms.CheckBox()
        Me.chkIncludeAttachments = New System.Windows.Forms.CheckBox()
        Me.frameRepository = New System.Windows.Forms.GroupBox()
        Me.cmdRepositoryAppointmentPublicFolder = New System.Windows.Forms.Button()
        Me.cmdRepositoryTaskPublicFolder = New System.Windows.Forms.Button()
        Me.txtRepositoryAppointmentPublicFolder = New System.Windows.Forms.TextBox()
        Me.chkCopyReportedAppointmentItemTo = New System.Windows.Forms.CheckBox()
        Me.txtRepositoryTaskPublicFolder = New System.Windows.Forms.TextBox()
        Me.chkCopyReportedTaskItemTo = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.optUseFromMasterOnlyEmpty = New System.Windows.Forms.RadioButton()
        Me.optUseOccurence = New System.Windows.Forms.RadioButton()
        Me.optUseFromMaster = New System.Windows.Forms.RadioButton()
        Me.lblRecurringAppointmentMasterPublish = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.frameRepository.SuspendLayout
        Me.TabControl1.SuspendLayout
        Me.TabPage1.SuspendLayout
        Me.Panel2.SuspendLayout
        Me.TabPage2.SuspendLayout
        Me.SuspendLayout
        '
        'chkReportFromDefaultCalendarOnly
        '
        Me.chkReportFromDefaultCalendarOnly.AutoSize = true
        Me.chkReportFromDefaultCalendarOnly.Location = New System.Drawing.Point(6, 7)
        Me.chkReportFromDefaultCalendarOnly.Name = "chkReportFromDefaultCalendarOnly"
        Me.chkReportFromDefaultCalendarOnly.Size = New System.Drawing.Size(367, 17)
        Me.chkReportFromDefaultCalendarOnly.TabIndex = 0
        Me.chkReportFromDefaultCalendarOnly.Text = "For appointments, only allow reporting from the default calendar folder"
        Me.chkReportFromDefaultCalendarOnly.UseVisualStyleBackColor = true
        '
        'chkReportFromDefaultTaskFolderOnly
        '
        Me.chkReportFromDefaultTaskFolderOnly.AutoSize = true
        Me.chkReportFromDefaultTaskFolderOnly.Location = New System.Drawing.Point(6, 24)
        Me.chkReportFromDefaultTaskFolderOnly.Name = "chkReportFromDefaultTaskFolderOnly"
        Me.chkReportFromDefaultTaskFolderOnly.Size = New System.Drawing.Size(306, 17)
        Me.chkReportFromDefaultTaskFolderOnly.TabIndex = 1
        Me.chkReportFromDefaultTaskFolderOnly.Text = "For tasks, only allow reporting from the default task folder"
        Me.chkReportFromDefaultTaskFolderOnly.UseVisualStyleBackColor = true
        '
        'chkAllowMembersToWithdrawReportedData
        '
        Me.chkAllowMembersToWithdrawReportedData.AutoSize = true
        Me.chkAllowMembersToWithdrawReportedData.Location = New System.Drawing.Point(6, 76)
        Me.chkAllowMembersToWithdrawReportedData.Name = "chkAllowMembersToWithdrawReportedData"
        Me.chkAllowMembersToWithdrawReportedData.Size = New System.Drawing.Size(255, 17)
        Me.chkAllowMembersToWithdrawReportedData.TabIndex = 3
        Me.chkAllowMembersToWithdrawReportedData.Text = "Allow members to withdraw published timesheet"
        Me.chkAllowMembersToWithdrawReportedData.UseVisualStyleBackColor = true
        '
        'chkAllowUpdateToReportedData
        '
        Me.chkAllowUpdateToReportedData.AutoSize = true
        Me.chkAllowUpdateToReportedData.Location = New System.Drawing.Point(6, 59)
        Me.chkAllowUpdateToReportedData.Name = "chkAllowUpdateToReportedData"
        Me.chkAllowUpdateToReportedData.Size = New System.Drawing.Size(245, 17)
        Me.chkAllowUpdateToReportedData.TabIndex = 2
        Me.chkAllowUpdateToReportedData.Text = "Allow members to update published timesheet"
        Me.chkAllowUpdateToReportedData.UseVisualStyleBackColor = true
        '
        'chkPreventPostingItemWithExpiredTask
        '
        Me.chkPreventPostingItemWithExpiredTask.AutoSize = true
        Me.chkPreventPostingItemWithExpiredTask.Location = New System.Drawing.Point(6, 128)
        Me.chkPreventPostingItemWithExpiredTask.Name = "chkPreventPostingItemWithExpiredTask"
        Me.chkPreventPostingItemWithExpiredTask.Size = New System.Drawing.Size(530, 17)
        Me.chkPreventPostingItemWithExpiredTask.TabIndex = 7
        Me.chkPreventPostingItemWithExpiredTask.Text = "Prevent members from publishing timesheets with expired activities (valid if Activ"& _ 
    "ity Due date is specified)"
        Me.chkPreventPostingItemWithExpiredTask.UseVisualStyleBackColor = true
        '
        'chkPreventPostingItemWithExpiredProjects
        '
        Me.chkPreventPostingItemWithExpiredProjects.AutoSize = true
        Me.chkPreventPostingItemWithExpiredProjects.Location = New System.Drawing.Point(6, 110)
        Me.chkPreventPostingItemWithExpiredProjects.Name = "chkPreventPostingItemWithExpiredProjects"
        Me.chkPreventPostingItemWithExpiredProjects.Size = New System.Drawing.Size(533, 17)
        Me.chkPreventPostingItemWithExpiredProjects.TabIndex = 6
        Me.chkPreventPostingItemWithExpiredProjects.Text = "Prevent members from publishing timesheets with expired projects (valid if Project"& _ 
    " Finish date is specified)"
        Me.chkPreventPostingItemWithExpiredProjects.UseVisualStyleBackColor = true
        '
        'chkPreventPostingItemLessThan
        '
        Me.chkPreventPostingItemLessThan.AutoSize = true
        Me.chkPreventPostingItemLessThan.Location = New System.Drawing.Point(6, 162)
        Me.chkPreventPostingItemLessThan.Name = "chkPreventPostingItemLessThan"
        Me.chkPreventPostingItemLessThan.Size = New System.Drawing.Size(291, 17)
        Me.chkPreventPostingItemLessThan.TabIndex = 8
        Me.chkPreventPostingItemLessThan.Text = "Don't allow publishing of timesheets with work less than"
        Me.chkPreventPostingItemLessThan.UseVisualStyleBackColor = true
        '
        'txtMinimumPostingWorkTime
        '
        Me.txtMinimumPostingWorkTime.Location = New System.Drawing.Point(341, 160)
        Me.txtMinimumPostingWorkTime.Name = "txtMinimumPostingWorkTime"
        Me.txtMinimumPostingWorkTime.Size = New System.Drawing.Size(103, 21)
        Me.txtMinimumPostingWorkTime.TabIndex = 9
        '
        'chkUploadMSG
        '
        Me.chkUploadMSG.AutoSize = true
        Me.chkUploadMSG.Location = New System.Drawing.Point(6, 222)
        Me.chkUploadMSG.Name = "chkUploadMSG"
        Me.chkUploadMSG.Size = New System.Drawing.Size(510, 17)
        Me.chkUploadMSG.TabIndex = 11
        Me.chkUploadMSG.Text = "Upload the Outlook item itself (as .msg attachment) when publishing timesheets to"& _ 
    " the Sharepoint list"
        Me.chkUploadMSG.UseVisualStyleBackColor = true
        '
        'chkIncludeAttachments
        '
        Me.chkIncludeAttachments.AutoSize = true
        Me.chkIncludeAttachments.Location = New System.Drawing.Point(6, 202)
        Me.chkIncludeAttachments.Name = "chkIncludeAttachments"
        Me.chkIncludeAttachments.Size = New System.Drawing.Size(361, 17)
        Me.chkIncludeAttachments.TabIndex = 10
        Me.chkIncludeAttachments.Text = "Include attachments when publishing timesheets to the SharePoint list"
        Me.chkIncludeAttachments.UseVisualStyleBackColor = true
        '
        'frameRepository
        '
        Me.frameRepository.Controls.Add(Me.cmdRepositoryAppointmentPublicFolder)
        Me.frameRepository.Controls.Add(Me.cmdRepositoryTaskPublicFolder)
        Me.frameRepository.Controls.Add(Me.txtRepositoryAppointmentPublicFolder)
        Me.frameRepository.Controls.Add(Me.chkCopyReportedAppointmentItemTo)
        Me.frameRepository.Controls.Add(Me.txtRepositoryTaskPublicFolder)
        Me.frameRepository.Controls.Add(Me.chkCopyReportedTaskItemTo)
        Me.frameRepository.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.frameRepository.Location = New System.Drawing.Point(6, 6)
        Me.frameRepository.Name = "frameRepository"
        Me.frameRepository.Size = New System.Drawing.Size(685, 131)
        Me.frameRepository.TabIndex = 12
        Me.frameRepository.TabStop = false
        Me.frameRepository.Text = "Optional Reported Item Repository"
        '
        'cmdRepositoryAppointmentPublicFolder
        '
        Me.cmdRepositoryAppointmentPublicFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdRepositoryAppointmentPublicFolder.Location = New System.Drawing.Point(501, 91)
        Me.cmdRepositoryAppointmentPublicFolder.Name = "cmdRepositoryAppointmentPublicFolder"
        Me.cmdRepositoryAppointmentPublicFolder.Size = New System.Drawing.Size(83, 24)
        Me.cmdRepositoryAppointmentPublicFolder.TabIndex = 17
        Me.cmdRepositoryAppointmentPublicFolder.Text = "Pick Folder..."
        Me.cmdRepositoryAppointmentPublicFolder.UseVisualStyleBackColor = true
        '
        'cmdRepositoryTaskPublicFolder
        '
        Me.cmdRepositoryTaskPublicFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdRepositoryTaskPublicFolder.Location = New System.Drawing.Point(501, 40)
        Me.cmdRepositoryTaskPublicFolder.Name = "cmdRepositoryTaskPublicFolder"
        Me.cmdRepositoryTaskPublicFolder.Size = New System.Drawing.Size(83, 24)
        Me.cmdRepositoryTaskPublicFolder.TabIndex = 14
        Me.cmdRepositoryTaskPublicFolder.Text = "Pick Folder..."
        Me.cmdRepositoryTaskPublicFolder.UseVisualStyleBackColor = true
        '
        'txtRepositoryAppointmentPublicFolder
        '
        Me.txtRepositoryAppointmentPublicFolder.BackColor = System.Drawing.Color.Linen
        Me.txtRepositoryAppointmentPublicFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtRepositoryAppointmentPublicFolder.Location = New System.Drawing.Point(34, 94)
        Me.txtRepositoryAppointmentPublicFolder.Name = "txtRepositoryAppointmentPublicFolder"
        Me.txtRepositoryAppointmentPublicFolder.ReadOnly = true
        Me.txtRepositoryAppointmentPublicFolder.Size = New System.Drawing.Size(461, 21)
        Me.txtRepositoryAppointmentPublicFolder.TabIndex = 16
        '
        'chkCopyReportedAppointmentItemTo
        '
        Me.chkCopyReportedAppointmentItemTo.AutoSize = true
        Me.chkCopyReportedAppointmentItemTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkCopyReportedAppointmentItemTo.Location = New System.Drawing.Point(16, 71)
        Me.chkCopyReportedAppointmentItemTo.Name = "chkCopyReportedAppointmentItemTo"
        Me.chkCopyReportedAppointmentItemTo.Size = New System.Drawing.Size(343, 17)
        Me.chkCopyReportedAppointmentItemTo.TabIndex = 15
        Me.chkCopyReportedAppointmentItemTo.Text = "Place a copy of the reported appointment item to this public folder"
        Me.chkCopyReportedAppointmentItemTo.UseVisualStyleBackColor = true
        '
        'txtRepositoryTaskPublicFolder
        '
        Me.txtRepositoryTaskPublicFolder.BackColor = System.Drawing.Color.Linen
        Me.txtRepositoryTaskPublicFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtRepositoryTaskPublicFolder.Location = New System.Drawing.Point(34, 43)
        Me.txtRepositoryTaskPublicFolder.Name = "txtRepositoryTaskPublicFolder"
        Me.txtRepositoryTaskPublicFolder.ReadOnly = true
        Me.txtRepositoryTaskPublicFolder.Size = New System.Drawing.Size(461, 21)
        Me.txtRepositoryTaskPublicFolder.TabIndex = 13
        '
        'chkCopyReportedTaskItemTo
        '
        Me.chkCopyReportedTaskItemTo.AutoSize = true
        Me.chkCopyReportedTaskItemTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkCopyReportedTaskItemTo.Location = New System.Drawing.Point(16, 20)
        Me.chkCopyReportedTaskItemTo.Name = "chkCopyReportedTaskItemTo"
        Me.chkCopyReportedTaskItemTo.Size = New System.Drawing.Size(303, 17)
        Me.chkCopyReportedTaskItemTo.TabIndex = 12
        Me.chkCopyReportedTaskItemTo.Text = "Place a copy of the reported task item to this public folder"
        Me.chkCopyReportedTaskItemTo.UseVisualStyleBackColor = true
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(450, 166)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "mins"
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
        Me.TabControl1.TabIndex = 17
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Controls.Add(Me.lblRecurringAppointmentMasterPublish)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txtMinimumPostingWorkTime)
        Me.TabPage1.Controls.Add(Me.chkReportFromDefaultCalendarOnly)
        Me.TabPage1.Controls.Add(Me.chkUploadMSG)
        Me.TabPage1.Controls.Add(Me.chkIncludeAttachments)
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
        Me.Panel2.Location = New System.Drawing.Point(9, 280)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(665, 67)
        Me.Panel2.TabIndex = 19
        '
        'optUseFromMasterOnlyEmpty
        '
        Me.optUseFromMasterOnlyEmpty.AutoSize = true
        Me.optUseFromMasterOnlyEmpty.Location = New System.Drawing.Point(3, 24)
        Me.optUseFromMasterOnlyEmpty.Name = "optUseFromMasterOnlyEmpty"
        Me.optUseFromMasterOnlyEmpty.Size = New System.Drawing.Size(570, 17)
        Me.optUseFromMasterOnlyEmpty.TabIndex = 2
        Me.optUseFromMasterOnlyEmpty.Text = "the project/activity and custom fields of the master only if the corresponding fi"& _ 
    "eld data is empty in the occurrence"
        Me.optUseFromMasterOnlyEmpty.UseVisualStyleBackColor = true
        '
        'optUseOccurence
        '
        Me.optUseOccurence.AutoSize = true
        Me.optUseOccurence.Location = New System.Drawing.Point(3, 47)
        Me.optUseOccurence.Name = "optUseOccurence"
        Me.optUseOccurence.Size = New System.Drawing.Size(319, 17)
        Me.optUseOccurence.TabIndex = 1
        Me.optUseOccurence.Text = "the project/activity and custom fields of individual occurrence"
        Me.optUseOccurence.UseVisualStyleBackColor = true
        '
        'optUseFromMaster
        '
        Me.optUseFromMaster.AutoSize = true
        Me.optUseFromMaster.Checked = true
        Me.optUseFromMaster.Location = New System.Drawing.Point(3, 3)
        Me.optUseFromMaster.Name = "optUseFromMaster"
        Me.optUseFromMaster.Size = New System.Drawing.Size(409, 17)
        Me.optUseFromMaster.TabIndex = 0
        Me.optUseFromMaster.TabStop = true
        Me.optUseFromMaster.Text = "the same project/activity and custom fields of the master for all the occurrences"
        Me.optUseFromMaster.UseVisualStyleBackColor = true
        '
        'lblRecurringAppointmentMasterPublish
        '
        Me.lblRecurringAppointmentMasterPublish.Location = New System.Drawing.Point(3, 264)
        Me.lblRecurringAppointmentMasterPublish.Name = "lblRecurringAppointmentMasterPublish"
        Me.lblRecurringAppointmentMasterPublish.Size = New System.Drawing.Size(665, 13)
        Me.lblRecurringAppointmentMasterPublish.TabIndex = 18
        Me.lblRecurringAppointmentMasterPublish.Text = "When a recurring appointment is published in master/entire series mode, use"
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
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Name = "ucReportingOptions"
        Me.Size = New System.Drawing.Size(705, 430)
        Me.frameRepository.ResumeLayout(false)
        Me.frameRepository.PerformLayout
        Me.TabControl1.ResumeLayout(false)
        Me.TabPage1.ResumeLayout(false)
        Me.TabPage1.PerformLayout
        Me.Panel2.ResumeLayout(false)
        Me.Panel2.PerformLayout
        Me.TabPage2.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents chkReportFromDefaultCalendarOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkReportFromDefaultTaskFolderOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowMembersToWithdrawReportedData As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowUpdateToReportedData As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreventPostingItemWithExpiredTask As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreventPostingItemWithExpiredProjects As System.Windows.Forms.CheckBox
    Friend WithEvents chkPreventPostingItemLessThan As System.Windows.Forms.CheckBox
    Friend WithEvents txtMinimumPostingWorkTime As System.Windows.Forms.TextBox
    Friend WithEvents chkUploadMSG As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeAttachments As System.Windows.Forms.CheckBox
    Friend WithEvents frameRepository As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRepositoryAppointmentPublicFolder As System.Windows.Forms.Button
    Friend WithEvents cmdRepositoryTaskPublicFolder As System.Windows.Forms.Button
    Friend WithEvents txtRepositoryAppointmentPublicFolder As System.Windows.Forms.TextBox
    Friend WithEvents chkCopyReportedAppointmentItemTo As System.Windows.Forms.CheckBox
    Friend WithEvents txtRepositoryTaskPublicFolder As System.Windows.Forms.TextBox
    Friend WithEvents chkCopyReportedTaskItemTo As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents optUseOccurence As System.Windows.Forms.RadioButton
    Friend WithEvents optUseFromMaster As System.Windows.Forms.RadioButton
    Friend WithEvents lblRecurringAppointmentMasterPublish As System.Windows.Forms.Label
    Friend WithEvents optUseFromMasterOnlyEmpty As System.Windows.Forms.RadioButton

End Class
