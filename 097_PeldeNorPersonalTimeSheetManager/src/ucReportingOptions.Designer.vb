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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chkAllowPrivate = New System.Windows.Forms.CheckBox()
        Me.chkAllowRecurring = New System.Windows.Forms.CheckBox()
        Me.chkMoveReportedItemsToSubFolder = New System.Windows.Forms.CheckBox()
        Me.chkDontAllowChangesToReportedItem = New System.Windows.Forms.CheckBox()
        Me.chkReportIemsOnDueDateLapsedAutomatically = New System.Windows.Forms.CheckBox()
        Me.chkDontAllowMultipleItemsReporting = New System.Windows.Forms.CheckBox()
        Me.chkReportCompletedTaskItemsAutomatically = New System.Windows.Forms.CheckBox()
        Me.chkAskForConfirmationBeforeReporting = New System.Windows.Forms.CheckBox()
        Me.chkMarkCompleteForReportedTasks = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.lblRecurringAppointmentMasterPublish = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.optUseFromMasterOnlyEmpty = New System.Windows.Forms.RadioButton()
        Me.optUseOccurence = New System.Windows.Forms.RadioButton()
        Me.optUseFromMaster = New System.Windows.Forms.RadioButton()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.chkEnableDefaultValuesCustomFields = New System.Windows.Forms.CheckBox()
        Me.FPS = New FarPoint.Win.Spread.FpSpread()
        Me.FPS_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.chkEnableDefaultValueForProjectTask = New System.Windows.Forms.CheckBox()
        Me.cboDefaultValueForProject = New System.Windows.Forms.ComboBox()
        Me.lblProjectDefaultValue = New System.Windows.Forms.Label()
        Me.lblDefaultTaskValue = New System.Windows.Forms.Label()
        Me.cboDefaultValueForActivity = New System.Windows.Forms.ComboBox()
        Me.picNoCF = New System.Windows.Forms.GroupBox()
        Me.lblNoCustomFields = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.chkNotifyManagerWhenMemberUpdates = New System.Windows.Forms.CheckBox()
        Me.chkNotifyManagerOnTaskWithdrawal = New System.Windows.Forms.CheckBox()
        Me.chkNotifyManagerWhenMemberReports = New System.Windows.Forms.CheckBox()
        Me.chkEmbedURL = New System.Windows.Forms.CheckBox()
        Me.frameRepository.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picNoCF.SuspendLayout()
        Me.TabPage5.SuspendLayout()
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
        Me.chkAllowMembersToWithdrawReportedData.Size = New System.Drawing.Size(209, 17)
        Me.chkAllowMembersToWithdrawReportedData.TabIndex = 3
        Me.chkAllowMembersToWithdrawReportedData.Text = "Allow to withdraw published timesheet"
        Me.chkAllowMembersToWithdrawReportedData.UseVisualStyleBackColor = True
        '
        'chkAllowUpdateToReportedData
        '
        Me.chkAllowUpdateToReportedData.AutoSize = True
        Me.chkAllowUpdateToReportedData.Location = New System.Drawing.Point(6, 47)
        Me.chkAllowUpdateToReportedData.Name = "chkAllowUpdateToReportedData"
        Me.chkAllowUpdateToReportedData.Size = New System.Drawing.Size(199, 17)
        Me.chkAllowUpdateToReportedData.TabIndex = 2
        Me.chkAllowUpdateToReportedData.Text = "Allow to update published timesheet"
        Me.chkAllowUpdateToReportedData.UseVisualStyleBackColor = True
        '
        'chkPreventPostingItemLessThan
        '
        Me.chkPreventPostingItemLessThan.AutoSize = True
        Me.chkPreventPostingItemLessThan.Location = New System.Drawing.Point(6, 312)
        Me.chkPreventPostingItemLessThan.Name = "chkPreventPostingItemLessThan"
        Me.chkPreventPostingItemLessThan.Size = New System.Drawing.Size(291, 17)
        Me.chkPreventPostingItemLessThan.TabIndex = 14
        Me.chkPreventPostingItemLessThan.Text = "Don't allow publishing of timesheets with work less than"
        Me.chkPreventPostingItemLessThan.UseVisualStyleBackColor = True
        '
        'txtMinimumPostingWorkTime
        '
        Me.txtMinimumPostingWorkTime.Location = New System.Drawing.Point(345, 312)
        Me.txtMinimumPostingWorkTime.Name = "txtMinimumPostingWorkTime"
        Me.txtMinimumPostingWorkTime.Size = New System.Drawing.Size(103, 21)
        Me.txtMinimumPostingWorkTime.TabIndex = 15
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
        Me.Label1.Location = New System.Drawing.Point(454, 316)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "mins"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(705, 430)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage1.Controls.Add(Me.chkEmbedURL)
        Me.TabPage1.Controls.Add(Me.chkAllowPrivate)
        Me.TabPage1.Controls.Add(Me.chkAllowRecurring)
        Me.TabPage1.Controls.Add(Me.chkMoveReportedItemsToSubFolder)
        Me.TabPage1.Controls.Add(Me.chkDontAllowChangesToReportedItem)
        Me.TabPage1.Controls.Add(Me.chkReportIemsOnDueDateLapsedAutomatically)
        Me.TabPage1.Controls.Add(Me.chkDontAllowMultipleItemsReporting)
        Me.TabPage1.Controls.Add(Me.chkReportCompletedTaskItemsAutomatically)
        Me.TabPage1.Controls.Add(Me.chkAskForConfirmationBeforeReporting)
        Me.TabPage1.Controls.Add(Me.chkMarkCompleteForReportedTasks)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txtMinimumPostingWorkTime)
        Me.TabPage1.Controls.Add(Me.chkReportFromDefaultCalendarOnly)
        Me.TabPage1.Controls.Add(Me.chkReportFromDefaultTaskFolderOnly)
        Me.TabPage1.Controls.Add(Me.chkAllowUpdateToReportedData)
        Me.TabPage1.Controls.Add(Me.chkAllowMembersToWithdrawReportedData)
        Me.TabPage1.Controls.Add(Me.chkPreventPostingItemLessThan)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(697, 404)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Reporting"
        '
        'chkAllowPrivate
        '
        Me.chkAllowPrivate.AutoSize = True
        Me.chkAllowPrivate.Location = New System.Drawing.Point(6, 104)
        Me.chkAllowPrivate.Name = "chkAllowPrivate"
        Me.chkAllowPrivate.Size = New System.Drawing.Size(278, 17)
        Me.chkAllowPrivate.TabIndex = 5
        Me.chkAllowPrivate.Text = "Allow reporting of private task and appointment item"
        Me.chkAllowPrivate.UseVisualStyleBackColor = True
        '
        'chkAllowRecurring
        '
        Me.chkAllowRecurring.AutoSize = True
        Me.chkAllowRecurring.Location = New System.Drawing.Point(6, 122)
        Me.chkAllowRecurring.Name = "chkAllowRecurring"
        Me.chkAllowRecurring.Size = New System.Drawing.Size(287, 17)
        Me.chkAllowRecurring.TabIndex = 6
        Me.chkAllowRecurring.Text = "Allow reporting of recurring task and appointment item"
        Me.chkAllowRecurring.UseVisualStyleBackColor = True
        '
        'chkMoveReportedItemsToSubFolder
        '
        Me.chkMoveReportedItemsToSubFolder.AutoSize = True
        Me.chkMoveReportedItemsToSubFolder.Location = New System.Drawing.Point(6, 140)
        Me.chkMoveReportedItemsToSubFolder.Name = "chkMoveReportedItemsToSubFolder"
        Me.chkMoveReportedItemsToSubFolder.Size = New System.Drawing.Size(276, 17)
        Me.chkMoveReportedItemsToSubFolder.TabIndex = 7
        Me.chkMoveReportedItemsToSubFolder.Text = "Move reported items to subfolder ('Reported Items')"
        Me.chkMoveReportedItemsToSubFolder.UseVisualStyleBackColor = True
        '
        'chkDontAllowChangesToReportedItem
        '
        Me.chkDontAllowChangesToReportedItem.AutoSize = True
        Me.chkDontAllowChangesToReportedItem.Location = New System.Drawing.Point(6, 278)
        Me.chkDontAllowChangesToReportedItem.Name = "chkDontAllowChangesToReportedItem"
        Me.chkDontAllowChangesToReportedItem.Size = New System.Drawing.Size(247, 17)
        Me.chkDontAllowChangesToReportedItem.TabIndex = 13
        Me.chkDontAllowChangesToReportedItem.Text = "Lock the TimeSheet fields of the reported item"
        Me.chkDontAllowChangesToReportedItem.UseVisualStyleBackColor = True
        '
        'chkReportIemsOnDueDateLapsedAutomatically
        '
        Me.chkReportIemsOnDueDateLapsedAutomatically.AutoSize = True
        Me.chkReportIemsOnDueDateLapsedAutomatically.Location = New System.Drawing.Point(6, 163)
        Me.chkReportIemsOnDueDateLapsedAutomatically.Name = "chkReportIemsOnDueDateLapsedAutomatically"
        Me.chkReportIemsOnDueDateLapsedAutomatically.Size = New System.Drawing.Size(412, 17)
        Me.chkReportIemsOnDueDateLapsedAutomatically.TabIndex = 8
        Me.chkReportIemsOnDueDateLapsedAutomatically.Text = "Automatically report overdue items at startup (only applicable to default folders)"
        Me.chkReportIemsOnDueDateLapsedAutomatically.UseVisualStyleBackColor = True
        '
        'chkDontAllowMultipleItemsReporting
        '
        Me.chkDontAllowMultipleItemsReporting.AutoSize = True
        Me.chkDontAllowMultipleItemsReporting.Location = New System.Drawing.Point(6, 260)
        Me.chkDontAllowMultipleItemsReporting.Name = "chkDontAllowMultipleItemsReporting"
        Me.chkDontAllowMultipleItemsReporting.Size = New System.Drawing.Size(192, 17)
        Me.chkDontAllowMultipleItemsReporting.TabIndex = 12
        Me.chkDontAllowMultipleItemsReporting.Text = "Don't allow multiple items reporting"
        Me.chkDontAllowMultipleItemsReporting.UseVisualStyleBackColor = True
        '
        'chkReportCompletedTaskItemsAutomatically
        '
        Me.chkReportCompletedTaskItemsAutomatically.AutoSize = True
        Me.chkReportCompletedTaskItemsAutomatically.Location = New System.Drawing.Point(6, 181)
        Me.chkReportCompletedTaskItemsAutomatically.Name = "chkReportCompletedTaskItemsAutomatically"
        Me.chkReportCompletedTaskItemsAutomatically.Size = New System.Drawing.Size(282, 17)
        Me.chkReportCompletedTaskItemsAutomatically.TabIndex = 9
        Me.chkReportCompletedTaskItemsAutomatically.Text = "Automatically report task item when marked complete"
        Me.chkReportCompletedTaskItemsAutomatically.UseVisualStyleBackColor = True
        '
        'chkAskForConfirmationBeforeReporting
        '
        Me.chkAskForConfirmationBeforeReporting.AutoSize = True
        Me.chkAskForConfirmationBeforeReporting.Location = New System.Drawing.Point(6, 242)
        Me.chkAskForConfirmationBeforeReporting.Name = "chkAskForConfirmationBeforeReporting"
        Me.chkAskForConfirmationBeforeReporting.Size = New System.Drawing.Size(289, 17)
        Me.chkAskForConfirmationBeforeReporting.TabIndex = 11
        Me.chkAskForConfirmationBeforeReporting.Text = "Ask me for confirmation before reporting to SharePoint"
        Me.chkAskForConfirmationBeforeReporting.UseVisualStyleBackColor = True
        '
        'chkMarkCompleteForReportedTasks
        '
        Me.chkMarkCompleteForReportedTasks.AutoSize = True
        Me.chkMarkCompleteForReportedTasks.Location = New System.Drawing.Point(6, 199)
        Me.chkMarkCompleteForReportedTasks.Name = "chkMarkCompleteForReportedTasks"
        Me.chkMarkCompleteForReportedTasks.Size = New System.Drawing.Size(282, 17)
        Me.chkMarkCompleteForReportedTasks.TabIndex = 10
        Me.chkMarkCompleteForReportedTasks.Text = "Automatically mark task item complete after reporting"
        Me.chkMarkCompleteForReportedTasks.UseVisualStyleBackColor = True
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
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage3.Controls.Add(Me.lblRecurringAppointmentMasterPublish)
        Me.TabPage3.Controls.Add(Me.Panel2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(697, 404)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Recurring Appointments"
        '
        'lblRecurringAppointmentMasterPublish
        '
        Me.lblRecurringAppointmentMasterPublish.Location = New System.Drawing.Point(6, 14)
        Me.lblRecurringAppointmentMasterPublish.Name = "lblRecurringAppointmentMasterPublish"
        Me.lblRecurringAppointmentMasterPublish.Size = New System.Drawing.Size(665, 13)
        Me.lblRecurringAppointmentMasterPublish.TabIndex = 0
        Me.lblRecurringAppointmentMasterPublish.Text = "When a recurring appointment is published in master/entire series mode, use"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optUseFromMasterOnlyEmpty)
        Me.Panel2.Controls.Add(Me.optUseOccurence)
        Me.Panel2.Controls.Add(Me.optUseFromMaster)
        Me.Panel2.Location = New System.Drawing.Point(12, 30)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(665, 67)
        Me.Panel2.TabIndex = 1
        '
        'optUseFromMasterOnlyEmpty
        '
        Me.optUseFromMasterOnlyEmpty.AutoSize = True
        Me.optUseFromMasterOnlyEmpty.Location = New System.Drawing.Point(3, 24)
        Me.optUseFromMasterOnlyEmpty.Name = "optUseFromMasterOnlyEmpty"
        Me.optUseFromMasterOnlyEmpty.Size = New System.Drawing.Size(570, 17)
        Me.optUseFromMasterOnlyEmpty.TabIndex = 1
        Me.optUseFromMasterOnlyEmpty.Text = "the project/activity and custom fields of the master only if the corresponding fie" & _
    "ld data is empty in the occurrence"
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
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage4.Controls.Add(Me.chkEnableDefaultValuesCustomFields)
        Me.TabPage4.Controls.Add(Me.FPS)
        Me.TabPage4.Controls.Add(Me.chkEnableDefaultValueForProjectTask)
        Me.TabPage4.Controls.Add(Me.cboDefaultValueForProject)
        Me.TabPage4.Controls.Add(Me.lblProjectDefaultValue)
        Me.TabPage4.Controls.Add(Me.lblDefaultTaskValue)
        Me.TabPage4.Controls.Add(Me.cboDefaultValueForActivity)
        Me.TabPage4.Controls.Add(Me.picNoCF)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(697, 404)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Default Values"
        '
        'chkEnableDefaultValuesCustomFields
        '
        Me.chkEnableDefaultValuesCustomFields.AutoSize = True
        Me.chkEnableDefaultValuesCustomFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableDefaultValuesCustomFields.Location = New System.Drawing.Point(11, 84)
        Me.chkEnableDefaultValuesCustomFields.Name = "chkEnableDefaultValuesCustomFields"
        Me.chkEnableDefaultValuesCustomFields.Size = New System.Drawing.Size(210, 17)
        Me.chkEnableDefaultValuesCustomFields.TabIndex = 5
        Me.chkEnableDefaultValuesCustomFields.Text = "Enable default value for Custom Fields"
        Me.chkEnableDefaultValuesCustomFields.UseVisualStyleBackColor = True
        '
        'FPS
        '
        Me.FPS.AccessibleDescription = ""
        Me.FPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FPS.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.FPS.Location = New System.Drawing.Point(11, 107)
        Me.FPS.Name = "FPS"
        Me.FPS.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FPS_Sheet1})
        Me.FPS.Size = New System.Drawing.Size(602, 274)
        Me.FPS.TabIndex = 6
        Me.FPS.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'FPS_Sheet1
        '
        Me.FPS_Sheet1.Reset()
        Me.FPS_Sheet1.SheetName = "Sheet1"
        '
        'chkEnableDefaultValueForProjectTask
        '
        Me.chkEnableDefaultValueForProjectTask.AutoSize = True
        Me.chkEnableDefaultValueForProjectTask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableDefaultValueForProjectTask.Location = New System.Drawing.Point(11, 11)
        Me.chkEnableDefaultValueForProjectTask.Name = "chkEnableDefaultValueForProjectTask"
        Me.chkEnableDefaultValueForProjectTask.Size = New System.Drawing.Size(266, 17)
        Me.chkEnableDefaultValueForProjectTask.TabIndex = 0
        Me.chkEnableDefaultValueForProjectTask.Text = "Enable default value for Project and Activity fields"
        Me.chkEnableDefaultValueForProjectTask.UseVisualStyleBackColor = True
        '
        'cboDefaultValueForProject
        '
        Me.cboDefaultValueForProject.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDefaultValueForProject.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDefaultValueForProject.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDefaultValueForProject.FormattingEnabled = True
        Me.cboDefaultValueForProject.Location = New System.Drawing.Point(300, 28)
        Me.cboDefaultValueForProject.Name = "cboDefaultValueForProject"
        Me.cboDefaultValueForProject.Size = New System.Drawing.Size(271, 21)
        Me.cboDefaultValueForProject.TabIndex = 2
        '
        'lblProjectDefaultValue
        '
        Me.lblProjectDefaultValue.AutoSize = True
        Me.lblProjectDefaultValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectDefaultValue.Location = New System.Drawing.Point(41, 31)
        Me.lblProjectDefaultValue.Name = "lblProjectDefaultValue"
        Me.lblProjectDefaultValue.Size = New System.Drawing.Size(176, 13)
        Me.lblProjectDefaultValue.TabIndex = 1
        Me.lblProjectDefaultValue.Text = "Select a Project as its default value"
        '
        'lblDefaultTaskValue
        '
        Me.lblDefaultTaskValue.AutoSize = True
        Me.lblDefaultTaskValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultTaskValue.Location = New System.Drawing.Point(41, 54)
        Me.lblDefaultTaskValue.Name = "lblDefaultTaskValue"
        Me.lblDefaultTaskValue.Size = New System.Drawing.Size(178, 13)
        Me.lblDefaultTaskValue.TabIndex = 3
        Me.lblDefaultTaskValue.Text = "Select a Activity as its default value"
        '
        'cboDefaultValueForActivity
        '
        Me.cboDefaultValueForActivity.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDefaultValueForActivity.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDefaultValueForActivity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDefaultValueForActivity.FormattingEnabled = True
        Me.cboDefaultValueForActivity.Location = New System.Drawing.Point(300, 51)
        Me.cboDefaultValueForActivity.Name = "cboDefaultValueForActivity"
        Me.cboDefaultValueForActivity.Size = New System.Drawing.Size(271, 21)
        Me.cboDefaultValueForActivity.TabIndex = 4
        '
        'picNoCF
        '
        Me.picNoCF.Controls.Add(Me.lblNoCustomFields)
        Me.picNoCF.Location = New System.Drawing.Point(75, 170)
        Me.picNoCF.Name = "picNoCF"
        Me.picNoCF.Size = New System.Drawing.Size(633, 275)
        Me.picNoCF.TabIndex = 7
        Me.picNoCF.TabStop = False
        Me.picNoCF.Visible = False
        '
        'lblNoCustomFields
        '
        Me.lblNoCustomFields.BackColor = System.Drawing.Color.Transparent
        Me.lblNoCustomFields.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNoCustomFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoCustomFields.Location = New System.Drawing.Point(3, 17)
        Me.lblNoCustomFields.Name = "lblNoCustomFields"
        Me.lblNoCustomFields.Size = New System.Drawing.Size(627, 87)
        Me.lblNoCustomFields.TabIndex = 0
        Me.lblNoCustomFields.Text = "There are no custom fields defined"
        Me.lblNoCustomFields.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage5.Controls.Add(Me.chkNotifyManagerWhenMemberUpdates)
        Me.TabPage5.Controls.Add(Me.chkNotifyManagerOnTaskWithdrawal)
        Me.TabPage5.Controls.Add(Me.chkNotifyManagerWhenMemberReports)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(697, 404)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Auto Alerts"
        '
        'chkNotifyManagerWhenMemberUpdates
        '
        Me.chkNotifyManagerWhenMemberUpdates.AutoSize = True
        Me.chkNotifyManagerWhenMemberUpdates.Location = New System.Drawing.Point(6, 29)
        Me.chkNotifyManagerWhenMemberUpdates.Name = "chkNotifyManagerWhenMemberUpdates"
        Me.chkNotifyManagerWhenMemberUpdates.Size = New System.Drawing.Size(345, 17)
        Me.chkNotifyManagerWhenMemberUpdates.TabIndex = 5
        Me.chkNotifyManagerWhenMemberUpdates.Text = "Notify Manager when you update existing timesheet to SharePoint"
        Me.chkNotifyManagerWhenMemberUpdates.UseVisualStyleBackColor = True
        '
        'chkNotifyManagerOnTaskWithdrawal
        '
        Me.chkNotifyManagerOnTaskWithdrawal.AutoSize = True
        Me.chkNotifyManagerOnTaskWithdrawal.Location = New System.Drawing.Point(6, 52)
        Me.chkNotifyManagerOnTaskWithdrawal.Name = "chkNotifyManagerOnTaskWithdrawal"
        Me.chkNotifyManagerOnTaskWithdrawal.Size = New System.Drawing.Size(436, 17)
        Me.chkNotifyManagerOnTaskWithdrawal.TabIndex = 6
        Me.chkNotifyManagerOnTaskWithdrawal.Text = "Notify Manager when you withdraw or remove a published timesheet from SharePoint"
        Me.chkNotifyManagerOnTaskWithdrawal.UseVisualStyleBackColor = True
        '
        'chkNotifyManagerWhenMemberReports
        '
        Me.chkNotifyManagerWhenMemberReports.AutoSize = True
        Me.chkNotifyManagerWhenMemberReports.Location = New System.Drawing.Point(6, 6)
        Me.chkNotifyManagerWhenMemberReports.Name = "chkNotifyManagerWhenMemberReports"
        Me.chkNotifyManagerWhenMemberReports.Size = New System.Drawing.Size(313, 17)
        Me.chkNotifyManagerWhenMemberReports.TabIndex = 4
        Me.chkNotifyManagerWhenMemberReports.Text = "Notify Manager when you publish a timesheet to SharePoint"
        Me.chkNotifyManagerWhenMemberReports.UseVisualStyleBackColor = True
        '
        'chkEmbedURL
        '
        Me.chkEmbedURL.AutoSize = True
        Me.chkEmbedURL.Location = New System.Drawing.Point(6, 346)
        Me.chkEmbedURL.Name = "chkEmbedURL"
        Me.chkEmbedURL.Size = New System.Drawing.Size(310, 17)
        Me.chkEmbedURL.TabIndex = 32
        Me.chkEmbedURL.Text = "Embed reported SharePoint URL into the Outlook item body"
        Me.chkEmbedURL.UseVisualStyleBackColor = True
        '
        'ucReportingOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ucReportingOptions"
        Me.Size = New System.Drawing.Size(708, 434)
        Me.frameRepository.ResumeLayout(False)
        Me.frameRepository.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picNoCF.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkReportFromDefaultCalendarOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkReportFromDefaultTaskFolderOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowMembersToWithdrawReportedData As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowUpdateToReportedData As System.Windows.Forms.CheckBox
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
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents optUseOccurence As System.Windows.Forms.RadioButton
    Friend WithEvents optUseFromMaster As System.Windows.Forms.RadioButton
    Friend WithEvents lblRecurringAppointmentMasterPublish As System.Windows.Forms.Label
    Friend WithEvents optUseFromMasterOnlyEmpty As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents chkAllowPrivate As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowRecurring As System.Windows.Forms.CheckBox
    Friend WithEvents chkMoveReportedItemsToSubFolder As System.Windows.Forms.CheckBox
    Friend WithEvents chkDontAllowChangesToReportedItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkReportIemsOnDueDateLapsedAutomatically As System.Windows.Forms.CheckBox
    Friend WithEvents chkDontAllowMultipleItemsReporting As System.Windows.Forms.CheckBox
    Friend WithEvents chkReportCompletedTaskItemsAutomatically As System.Windows.Forms.CheckBox
    Friend WithEvents chkAskForConfirmationBeforeReporting As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarkCompleteForReportedTasks As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableDefaultValuesCustomFields As System.Windows.Forms.CheckBox
    Friend WithEvents FPS As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FPS_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents chkEnableDefaultValueForProjectTask As System.Windows.Forms.CheckBox
    Friend WithEvents cboDefaultValueForProject As System.Windows.Forms.ComboBox
    Friend WithEvents lblProjectDefaultValue As System.Windows.Forms.Label
    Friend WithEvents lblDefaultTaskValue As System.Windows.Forms.Label
    Friend WithEvents cboDefaultValueForActivity As System.Windows.Forms.ComboBox
    Friend WithEvents picNoCF As System.Windows.Forms.GroupBox
    Friend WithEvents lblNoCustomFields As System.Windows.Forms.Label
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents chkNotifyManagerWhenMemberUpdates As CheckBox
    Friend WithEvents chkNotifyManagerOnTaskWithdrawal As CheckBox
    Friend WithEvents chkNotifyManagerWhenMemberReports As CheckBox
    Friend WithEvents chkEmbedURL As CheckBox
End Class
