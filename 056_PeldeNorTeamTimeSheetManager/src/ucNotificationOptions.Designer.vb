<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucNotificationOptions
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkNotifyCoordinatorWhenMemberReports = New System.Windows.Forms.CheckBox()
        Me.chkNotifyManagerWhenMemberReports = New System.Windows.Forms.CheckBox()
        Me.chkNotifyMembersWhenNewTaskAdded = New System.Windows.Forms.CheckBox()
        Me.chkNotifyMembersWhenNewProjectAdded = New System.Windows.Forms.CheckBox()
        Me.chkNotifyCoordinatorWhenNewTaskAssigned = New System.Windows.Forms.CheckBox()
        Me.chkNotifyManagerWhenNewProjectAssigned = New System.Windows.Forms.CheckBox()
        Me.chkNotifyCoordinatorOnTaskWithdrawal = New System.Windows.Forms.CheckBox()
        Me.chkNotifyManagerOnTaskWithdrawal = New System.Windows.Forms.CheckBox()
        Me.chkNotifyMembersToReportWhenTaskIsDue = New System.Windows.Forms.CheckBox()
        Me.chkNotifyCoordinatorWhenMemberUpdates = New System.Windows.Forms.CheckBox()
        Me.chkNotifyManagerWhenMemberUpdates = New System.Windows.Forms.CheckBox()
        Me.chkSendAutoNotificationToMemberWhenApproved = New System.Windows.Forms.CheckBox()
        Me.chkSendAutoNotificationToMemberWhenDecline = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Automatic Notifications"
        '
        'chkNotifyCoordinatorWhenMemberReports
        '
        Me.chkNotifyCoordinatorWhenMemberReports.AutoSize = True
        Me.chkNotifyCoordinatorWhenMemberReports.Location = New System.Drawing.Point(22, 68)
        Me.chkNotifyCoordinatorWhenMemberReports.Name = "chkNotifyCoordinatorWhenMemberReports"
        Me.chkNotifyCoordinatorWhenMemberReports.Size = New System.Drawing.Size(386, 17)
        Me.chkNotifyCoordinatorWhenMemberReports.TabIndex = 1
        Me.chkNotifyCoordinatorWhenMemberReports.Text = "Notify Coordinator when a team member publishes timesheet to SharePoint"
        Me.chkNotifyCoordinatorWhenMemberReports.UseVisualStyleBackColor = True
        '
        'chkNotifyManagerWhenMemberReports
        '
        Me.chkNotifyManagerWhenMemberReports.AutoSize = True
        Me.chkNotifyManagerWhenMemberReports.Location = New System.Drawing.Point(22, 45)
        Me.chkNotifyManagerWhenMemberReports.Name = "chkNotifyManagerWhenMemberReports"
        Me.chkNotifyManagerWhenMemberReports.Size = New System.Drawing.Size(371, 17)
        Me.chkNotifyManagerWhenMemberReports.TabIndex = 0
        Me.chkNotifyManagerWhenMemberReports.Text = "Notify Manager when a team member publishes timesheet to SharePoint"
        Me.chkNotifyManagerWhenMemberReports.UseVisualStyleBackColor = True
        '
        'chkNotifyMembersWhenNewTaskAdded
        '
        Me.chkNotifyMembersWhenNewTaskAdded.AutoSize = True
        Me.chkNotifyMembersWhenNewTaskAdded.Location = New System.Drawing.Point(22, 235)
        Me.chkNotifyMembersWhenNewTaskAdded.Name = "chkNotifyMembersWhenNewTaskAdded"
        Me.chkNotifyMembersWhenNewTaskAdded.Size = New System.Drawing.Size(341, 17)
        Me.chkNotifyMembersWhenNewTaskAdded.TabIndex = 8
        Me.chkNotifyMembersWhenNewTaskAdded.Text = "Notify team members when new activities on a project are added "
        Me.chkNotifyMembersWhenNewTaskAdded.UseVisualStyleBackColor = True
        '
        'chkNotifyMembersWhenNewProjectAdded
        '
        Me.chkNotifyMembersWhenNewProjectAdded.AutoSize = True
        Me.chkNotifyMembersWhenNewProjectAdded.Location = New System.Drawing.Point(22, 215)
        Me.chkNotifyMembersWhenNewProjectAdded.Name = "chkNotifyMembersWhenNewProjectAdded"
        Me.chkNotifyMembersWhenNewProjectAdded.Size = New System.Drawing.Size(277, 17)
        Me.chkNotifyMembersWhenNewProjectAdded.TabIndex = 7
        Me.chkNotifyMembersWhenNewProjectAdded.Text = "Notify team members when new projects are added "
        Me.chkNotifyMembersWhenNewProjectAdded.UseVisualStyleBackColor = True
        '
        'chkNotifyCoordinatorWhenNewTaskAssigned
        '
        Me.chkNotifyCoordinatorWhenNewTaskAssigned.AutoSize = True
        Me.chkNotifyCoordinatorWhenNewTaskAssigned.Location = New System.Drawing.Point(22, 292)
        Me.chkNotifyCoordinatorWhenNewTaskAssigned.Name = "chkNotifyCoordinatorWhenNewTaskAssigned"
        Me.chkNotifyCoordinatorWhenNewTaskAssigned.Size = New System.Drawing.Size(269, 17)
        Me.chkNotifyCoordinatorWhenNewTaskAssigned.TabIndex = 10
        Me.chkNotifyCoordinatorWhenNewTaskAssigned.Text = "Notify Coordinator when a new activity is assigned"
        Me.chkNotifyCoordinatorWhenNewTaskAssigned.UseVisualStyleBackColor = True
        '
        'chkNotifyManagerWhenNewProjectAssigned
        '
        Me.chkNotifyManagerWhenNewProjectAssigned.AutoSize = True
        Me.chkNotifyManagerWhenNewProjectAssigned.Location = New System.Drawing.Point(22, 269)
        Me.chkNotifyManagerWhenNewProjectAssigned.Name = "chkNotifyManagerWhenNewProjectAssigned"
        Me.chkNotifyManagerWhenNewProjectAssigned.Size = New System.Drawing.Size(253, 17)
        Me.chkNotifyManagerWhenNewProjectAssigned.TabIndex = 9
        Me.chkNotifyManagerWhenNewProjectAssigned.Text = "Notify Manager when a new project is assigned"
        Me.chkNotifyManagerWhenNewProjectAssigned.UseVisualStyleBackColor = True
        '
        'chkNotifyCoordinatorOnTaskWithdrawal
        '
        Me.chkNotifyCoordinatorOnTaskWithdrawal.AutoSize = True
        Me.chkNotifyCoordinatorOnTaskWithdrawal.Location = New System.Drawing.Point(22, 181)
        Me.chkNotifyCoordinatorOnTaskWithdrawal.Name = "chkNotifyCoordinatorOnTaskWithdrawal"
        Me.chkNotifyCoordinatorOnTaskWithdrawal.Size = New System.Drawing.Size(389, 17)
        Me.chkNotifyCoordinatorOnTaskWithdrawal.TabIndex = 6
        Me.chkNotifyCoordinatorOnTaskWithdrawal.Text = "Notify Coordinator when a published timesheet is withdrawn by the member"
        Me.chkNotifyCoordinatorOnTaskWithdrawal.UseVisualStyleBackColor = True
        '
        'chkNotifyManagerOnTaskWithdrawal
        '
        Me.chkNotifyManagerOnTaskWithdrawal.AutoSize = True
        Me.chkNotifyManagerOnTaskWithdrawal.Location = New System.Drawing.Point(22, 158)
        Me.chkNotifyManagerOnTaskWithdrawal.Name = "chkNotifyManagerOnTaskWithdrawal"
        Me.chkNotifyManagerOnTaskWithdrawal.Size = New System.Drawing.Size(374, 17)
        Me.chkNotifyManagerOnTaskWithdrawal.TabIndex = 5
        Me.chkNotifyManagerOnTaskWithdrawal.Text = "Notify Manager when a published timesheet is withdrawn by the member"
        Me.chkNotifyManagerOnTaskWithdrawal.UseVisualStyleBackColor = True
        '
        'chkNotifyMembersToReportWhenTaskIsDue
        '
        Me.chkNotifyMembersToReportWhenTaskIsDue.AutoSize = True
        Me.chkNotifyMembersToReportWhenTaskIsDue.Location = New System.Drawing.Point(22, 374)
        Me.chkNotifyMembersToReportWhenTaskIsDue.Name = "chkNotifyMembersToReportWhenTaskIsDue"
        Me.chkNotifyMembersToReportWhenTaskIsDue.Size = New System.Drawing.Size(341, 17)
        Me.chkNotifyMembersToReportWhenTaskIsDue.TabIndex = 11
        Me.chkNotifyMembersToReportWhenTaskIsDue.Text = "Notify members to report when an activity of a project is overdue"
        Me.chkNotifyMembersToReportWhenTaskIsDue.UseVisualStyleBackColor = True
        Me.chkNotifyMembersToReportWhenTaskIsDue.Visible = False
        '
        'chkNotifyCoordinatorWhenMemberUpdates
        '
        Me.chkNotifyCoordinatorWhenMemberUpdates.AutoSize = True
        Me.chkNotifyCoordinatorWhenMemberUpdates.Location = New System.Drawing.Point(22, 125)
        Me.chkNotifyCoordinatorWhenMemberUpdates.Name = "chkNotifyCoordinatorWhenMemberUpdates"
        Me.chkNotifyCoordinatorWhenMemberUpdates.Size = New System.Drawing.Size(421, 17)
        Me.chkNotifyCoordinatorWhenMemberUpdates.TabIndex = 4
        Me.chkNotifyCoordinatorWhenMemberUpdates.Text = "Notify Coordinator when a team member updates existing timesheet to SharePoint"
        Me.chkNotifyCoordinatorWhenMemberUpdates.UseVisualStyleBackColor = True
        '
        'chkNotifyManagerWhenMemberUpdates
        '
        Me.chkNotifyManagerWhenMemberUpdates.AutoSize = True
        Me.chkNotifyManagerWhenMemberUpdates.Location = New System.Drawing.Point(22, 102)
        Me.chkNotifyManagerWhenMemberUpdates.Name = "chkNotifyManagerWhenMemberUpdates"
        Me.chkNotifyManagerWhenMemberUpdates.Size = New System.Drawing.Size(406, 17)
        Me.chkNotifyManagerWhenMemberUpdates.TabIndex = 3
        Me.chkNotifyManagerWhenMemberUpdates.Text = "Notify Manager when a team member updates existing timesheet to SharePoint"
        Me.chkNotifyManagerWhenMemberUpdates.UseVisualStyleBackColor = True
        '
        'chkSendAutoNotificationToMemberWhenApproved
        '
        Me.chkSendAutoNotificationToMemberWhenApproved.AutoSize = True
        Me.chkSendAutoNotificationToMemberWhenApproved.Location = New System.Drawing.Point(22, 351)
        Me.chkSendAutoNotificationToMemberWhenApproved.Name = "chkSendAutoNotificationToMemberWhenApproved"
        Me.chkSendAutoNotificationToMemberWhenApproved.Size = New System.Drawing.Size(284, 17)
        Me.chkSendAutoNotificationToMemberWhenApproved.TabIndex = 14
        Me.chkSendAutoNotificationToMemberWhenApproved.Text = "Notify member when submitted timesheet is approved"
        Me.chkSendAutoNotificationToMemberWhenApproved.UseVisualStyleBackColor = True
        '
        'chkSendAutoNotificationToMemberWhenDecline
        '
        Me.chkSendAutoNotificationToMemberWhenDecline.AutoSize = True
        Me.chkSendAutoNotificationToMemberWhenDecline.Location = New System.Drawing.Point(22, 328)
        Me.chkSendAutoNotificationToMemberWhenDecline.Name = "chkSendAutoNotificationToMemberWhenDecline"
        Me.chkSendAutoNotificationToMemberWhenDecline.Size = New System.Drawing.Size(277, 17)
        Me.chkSendAutoNotificationToMemberWhenDecline.TabIndex = 13
        Me.chkSendAutoNotificationToMemberWhenDecline.Text = "Notify member when submitted timesheet is declined"
        Me.chkSendAutoNotificationToMemberWhenDecline.UseVisualStyleBackColor = True
        '
        'ucNotificationOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkSendAutoNotificationToMemberWhenApproved)
        Me.Controls.Add(Me.chkSendAutoNotificationToMemberWhenDecline)
        Me.Controls.Add(Me.chkNotifyCoordinatorWhenMemberUpdates)
        Me.Controls.Add(Me.chkNotifyManagerWhenMemberUpdates)
        Me.Controls.Add(Me.chkNotifyCoordinatorWhenNewTaskAssigned)
        Me.Controls.Add(Me.chkNotifyCoordinatorOnTaskWithdrawal)
        Me.Controls.Add(Me.chkNotifyManagerWhenNewProjectAssigned)
        Me.Controls.Add(Me.chkNotifyMembersWhenNewTaskAdded)
        Me.Controls.Add(Me.chkNotifyManagerOnTaskWithdrawal)
        Me.Controls.Add(Me.chkNotifyCoordinatorWhenMemberReports)
        Me.Controls.Add(Me.chkNotifyMembersWhenNewProjectAdded)
        Me.Controls.Add(Me.chkNotifyMembersToReportWhenTaskIsDue)
        Me.Controls.Add(Me.chkNotifyManagerWhenMemberReports)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucNotificationOptions"
        Me.Size = New System.Drawing.Size(705, 430)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkNotifyCoordinatorWhenMemberReports As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyManagerWhenMemberReports As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyMembersWhenNewTaskAdded As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyMembersWhenNewProjectAdded As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyCoordinatorWhenNewTaskAssigned As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyManagerWhenNewProjectAssigned As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyCoordinatorOnTaskWithdrawal As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyManagerOnTaskWithdrawal As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyMembersToReportWhenTaskIsDue As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyCoordinatorWhenMemberUpdates As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotifyManagerWhenMemberUpdates As System.Windows.Forms.CheckBox
    Friend WithEvents chkSendAutoNotificationToMemberWhenApproved As System.Windows.Forms.CheckBox
    Friend WithEvents chkSendAutoNotificationToMemberWhenDecline As System.Windows.Forms.CheckBox

End Class
