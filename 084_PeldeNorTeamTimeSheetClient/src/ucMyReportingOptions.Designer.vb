<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMyReportingOptions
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
        Me.cboDefaultValueForActivity = New System.Windows.Forms.ComboBox()
        Me.lblDefaultTaskValue = New System.Windows.Forms.Label()
        Me.lblProjectDefaultValue = New System.Windows.Forms.Label()
        Me.cboDefaultValueForProject = New System.Windows.Forms.ComboBox()
        Me.chkEnableDefaultValueForProjectTask = New System.Windows.Forms.CheckBox()
        Me.chkEmbedURL = New System.Windows.Forms.CheckBox()
        Me.chkDontAllowChangesToReportedItem = New System.Windows.Forms.CheckBox()
        Me.chkDontAllowMultipleItemsReporting = New System.Windows.Forms.CheckBox()
        Me.chkAskForConfirmationBeforeReporting = New System.Windows.Forms.CheckBox()
        Me.chkMarkCompleteForReportedTasks = New System.Windows.Forms.CheckBox()
        Me.chkReportCompletedTaskItemsAutomatically = New System.Windows.Forms.CheckBox()
        Me.chkReportIemsOnDueDateLapsedAutomatically = New System.Windows.Forms.CheckBox()
        Me.chkMoveReportedItemsToSubFolder = New System.Windows.Forms.CheckBox()
        Me.chkAllowRecurring = New System.Windows.Forms.CheckBox()
        Me.chkAllowPrivate = New System.Windows.Forms.CheckBox()
        Me.tbMyReportingOptions = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkEnableDefaultValuesCustomFields = New System.Windows.Forms.CheckBox()
        Me.FPS = New FarPoint.Win.Spread.FpSpread()
        Me.FPS_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.picNoCF = New System.Windows.Forms.GroupBox()
        Me.lblNoCustomFields = New System.Windows.Forms.Label()
        Me.tbMyReportingOptions.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picNoCF.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboDefaultValueForActivity
        '
        Me.cboDefaultValueForActivity.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDefaultValueForActivity.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDefaultValueForActivity.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDefaultValueForActivity.FormattingEnabled = True
        Me.cboDefaultValueForActivity.Location = New System.Drawing.Point(295, 58)
        Me.cboDefaultValueForActivity.Name = "cboDefaultValueForActivity"
        Me.cboDefaultValueForActivity.Size = New System.Drawing.Size(271, 21)
        Me.cboDefaultValueForActivity.TabIndex = 12
        '
        'lblDefaultTaskValue
        '
        Me.lblDefaultTaskValue.AutoSize = True
        Me.lblDefaultTaskValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultTaskValue.Location = New System.Drawing.Point(36, 61)
        Me.lblDefaultTaskValue.Name = "lblDefaultTaskValue"
        Me.lblDefaultTaskValue.Size = New System.Drawing.Size(178, 13)
        Me.lblDefaultTaskValue.TabIndex = 17
        Me.lblDefaultTaskValue.Text = "Select a Activity as its default value"
        '
        'lblProjectDefaultValue
        '
        Me.lblProjectDefaultValue.AutoSize = True
        Me.lblProjectDefaultValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectDefaultValue.Location = New System.Drawing.Point(36, 38)
        Me.lblProjectDefaultValue.Name = "lblProjectDefaultValue"
        Me.lblProjectDefaultValue.Size = New System.Drawing.Size(176, 13)
        Me.lblProjectDefaultValue.TabIndex = 16
        Me.lblProjectDefaultValue.Text = "Select a Project as its default value"
        '
        'cboDefaultValueForProject
        '
        Me.cboDefaultValueForProject.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDefaultValueForProject.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDefaultValueForProject.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDefaultValueForProject.FormattingEnabled = True
        Me.cboDefaultValueForProject.Location = New System.Drawing.Point(295, 35)
        Me.cboDefaultValueForProject.Name = "cboDefaultValueForProject"
        Me.cboDefaultValueForProject.Size = New System.Drawing.Size(271, 21)
        Me.cboDefaultValueForProject.TabIndex = 11
        '
        'chkEnableDefaultValueForProjectTask
        '
        Me.chkEnableDefaultValueForProjectTask.AutoSize = True
        Me.chkEnableDefaultValueForProjectTask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableDefaultValueForProjectTask.Location = New System.Drawing.Point(6, 18)
        Me.chkEnableDefaultValueForProjectTask.Name = "chkEnableDefaultValueForProjectTask"
        Me.chkEnableDefaultValueForProjectTask.Size = New System.Drawing.Size(266, 17)
        Me.chkEnableDefaultValueForProjectTask.TabIndex = 10
        Me.chkEnableDefaultValueForProjectTask.Text = "Enable default value for Project and Activity fields"
        Me.chkEnableDefaultValueForProjectTask.UseVisualStyleBackColor = True
        '
        'chkEmbedURL
        '
        Me.chkEmbedURL.AutoSize = True
        Me.chkEmbedURL.Location = New System.Drawing.Point(6, 182)
        Me.chkEmbedURL.Name = "chkEmbedURL"
        Me.chkEmbedURL.Size = New System.Drawing.Size(307, 17)
        Me.chkEmbedURL.TabIndex = 31
        Me.chkEmbedURL.Text = "Embed reported SharePoint URL into the Outlook item body"
        Me.chkEmbedURL.UseVisualStyleBackColor = True
        '
        'chkDontAllowChangesToReportedItem
        '
        Me.chkDontAllowChangesToReportedItem.AutoSize = True
        Me.chkDontAllowChangesToReportedItem.Location = New System.Drawing.Point(6, 164)
        Me.chkDontAllowChangesToReportedItem.Name = "chkDontAllowChangesToReportedItem"
        Me.chkDontAllowChangesToReportedItem.Size = New System.Drawing.Size(243, 17)
        Me.chkDontAllowChangesToReportedItem.TabIndex = 30
        Me.chkDontAllowChangesToReportedItem.Text = "Lock the TimeSheet fields of the reported item"
        Me.chkDontAllowChangesToReportedItem.UseVisualStyleBackColor = True
        '
        'chkDontAllowMultipleItemsReporting
        '
        Me.chkDontAllowMultipleItemsReporting.AutoSize = True
        Me.chkDontAllowMultipleItemsReporting.Location = New System.Drawing.Point(6, 146)
        Me.chkDontAllowMultipleItemsReporting.Name = "chkDontAllowMultipleItemsReporting"
        Me.chkDontAllowMultipleItemsReporting.Size = New System.Drawing.Size(187, 17)
        Me.chkDontAllowMultipleItemsReporting.TabIndex = 29
        Me.chkDontAllowMultipleItemsReporting.Text = "Don't allow multiple items reporting"
        Me.chkDontAllowMultipleItemsReporting.UseVisualStyleBackColor = True
        '
        'chkAskForConfirmationBeforeReporting
        '
        Me.chkAskForConfirmationBeforeReporting.AutoSize = True
        Me.chkAskForConfirmationBeforeReporting.Location = New System.Drawing.Point(6, 128)
        Me.chkAskForConfirmationBeforeReporting.Name = "chkAskForConfirmationBeforeReporting"
        Me.chkAskForConfirmationBeforeReporting.Size = New System.Drawing.Size(280, 17)
        Me.chkAskForConfirmationBeforeReporting.TabIndex = 28
        Me.chkAskForConfirmationBeforeReporting.Text = "Ask me for confirmation before reporting to SharePoint"
        Me.chkAskForConfirmationBeforeReporting.UseVisualStyleBackColor = True
        '
        'chkMarkCompleteForReportedTasks
        '
        Me.chkMarkCompleteForReportedTasks.AutoSize = True
        Me.chkMarkCompleteForReportedTasks.Location = New System.Drawing.Point(6, 101)
        Me.chkMarkCompleteForReportedTasks.Name = "chkMarkCompleteForReportedTasks"
        Me.chkMarkCompleteForReportedTasks.Size = New System.Drawing.Size(273, 17)
        Me.chkMarkCompleteForReportedTasks.TabIndex = 27
        Me.chkMarkCompleteForReportedTasks.Text = "Automatically mark task item complete after reporting"
        Me.chkMarkCompleteForReportedTasks.UseVisualStyleBackColor = True
        '
        'chkReportCompletedTaskItemsAutomatically
        '
        Me.chkReportCompletedTaskItemsAutomatically.AutoSize = True
        Me.chkReportCompletedTaskItemsAutomatically.Location = New System.Drawing.Point(6, 83)
        Me.chkReportCompletedTaskItemsAutomatically.Name = "chkReportCompletedTaskItemsAutomatically"
        Me.chkReportCompletedTaskItemsAutomatically.Size = New System.Drawing.Size(276, 17)
        Me.chkReportCompletedTaskItemsAutomatically.TabIndex = 26
        Me.chkReportCompletedTaskItemsAutomatically.Text = "Automatically report task item when marked complete"
        Me.chkReportCompletedTaskItemsAutomatically.UseVisualStyleBackColor = True
        '
        'chkReportIemsOnDueDateLapsedAutomatically
        '
        Me.chkReportIemsOnDueDateLapsedAutomatically.AutoSize = True
        Me.chkReportIemsOnDueDateLapsedAutomatically.Location = New System.Drawing.Point(6, 65)
        Me.chkReportIemsOnDueDateLapsedAutomatically.Name = "chkReportIemsOnDueDateLapsedAutomatically"
        Me.chkReportIemsOnDueDateLapsedAutomatically.Size = New System.Drawing.Size(394, 17)
        Me.chkReportIemsOnDueDateLapsedAutomatically.TabIndex = 25
        Me.chkReportIemsOnDueDateLapsedAutomatically.Text = "Automatically report overdue items at startup (only applicable to default folders" & _
    ")"
        Me.chkReportIemsOnDueDateLapsedAutomatically.UseVisualStyleBackColor = True
        '
        'chkMoveReportedItemsToSubFolder
        '
        Me.chkMoveReportedItemsToSubFolder.AutoSize = True
        Me.chkMoveReportedItemsToSubFolder.Location = New System.Drawing.Point(6, 42)
        Me.chkMoveReportedItemsToSubFolder.Name = "chkMoveReportedItemsToSubFolder"
        Me.chkMoveReportedItemsToSubFolder.Size = New System.Drawing.Size(265, 17)
        Me.chkMoveReportedItemsToSubFolder.TabIndex = 24
        Me.chkMoveReportedItemsToSubFolder.Text = "Move reported items to subfolder ('Reported Items')"
        Me.chkMoveReportedItemsToSubFolder.UseVisualStyleBackColor = True
        '
        'chkAllowRecurring
        '
        Me.chkAllowRecurring.AutoSize = True
        Me.chkAllowRecurring.Location = New System.Drawing.Point(6, 24)
        Me.chkAllowRecurring.Name = "chkAllowRecurring"
        Me.chkAllowRecurring.Size = New System.Drawing.Size(278, 17)
        Me.chkAllowRecurring.TabIndex = 23
        Me.chkAllowRecurring.Text = "Allow reporting of recurring task and appointment item"
        Me.chkAllowRecurring.UseVisualStyleBackColor = True
        '
        'chkAllowPrivate
        '
        Me.chkAllowPrivate.AutoSize = True
        Me.chkAllowPrivate.Location = New System.Drawing.Point(6, 6)
        Me.chkAllowPrivate.Name = "chkAllowPrivate"
        Me.chkAllowPrivate.Size = New System.Drawing.Size(269, 17)
        Me.chkAllowPrivate.TabIndex = 22
        Me.chkAllowPrivate.Text = "Allow reporting of private task and appointment item"
        Me.chkAllowPrivate.UseVisualStyleBackColor = True
        '
        'tbMyReportingOptions
        '
        Me.tbMyReportingOptions.Controls.Add(Me.TabPage1)
        Me.tbMyReportingOptions.Controls.Add(Me.TabPage2)
        Me.tbMyReportingOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbMyReportingOptions.Location = New System.Drawing.Point(0, 0)
        Me.tbMyReportingOptions.Name = "tbMyReportingOptions"
        Me.tbMyReportingOptions.SelectedIndex = 0
        Me.tbMyReportingOptions.Size = New System.Drawing.Size(780, 494)
        Me.tbMyReportingOptions.TabIndex = 33
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage1.Controls.Add(Me.chkAllowPrivate)
        Me.TabPage1.Controls.Add(Me.chkAllowRecurring)
        Me.TabPage1.Controls.Add(Me.chkEmbedURL)
        Me.TabPage1.Controls.Add(Me.chkMoveReportedItemsToSubFolder)
        Me.TabPage1.Controls.Add(Me.chkDontAllowChangesToReportedItem)
        Me.TabPage1.Controls.Add(Me.chkReportIemsOnDueDateLapsedAutomatically)
        Me.TabPage1.Controls.Add(Me.chkDontAllowMultipleItemsReporting)
        Me.TabPage1.Controls.Add(Me.chkReportCompletedTaskItemsAutomatically)
        Me.TabPage1.Controls.Add(Me.chkAskForConfirmationBeforeReporting)
        Me.TabPage1.Controls.Add(Me.chkMarkCompleteForReportedTasks)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(772, 468)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Reporting Options"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TabPage2.Controls.Add(Me.chkEnableDefaultValuesCustomFields)
        Me.TabPage2.Controls.Add(Me.FPS)
        Me.TabPage2.Controls.Add(Me.chkEnableDefaultValueForProjectTask)
        Me.TabPage2.Controls.Add(Me.cboDefaultValueForProject)
        Me.TabPage2.Controls.Add(Me.lblProjectDefaultValue)
        Me.TabPage2.Controls.Add(Me.lblDefaultTaskValue)
        Me.TabPage2.Controls.Add(Me.cboDefaultValueForActivity)
        Me.TabPage2.Controls.Add(Me.picNoCF)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(772, 468)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Default Values"
        '
        'chkEnableDefaultValuesCustomFields
        '
        Me.chkEnableDefaultValuesCustomFields.AutoSize = True
        Me.chkEnableDefaultValuesCustomFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableDefaultValuesCustomFields.Location = New System.Drawing.Point(6, 91)
        Me.chkEnableDefaultValuesCustomFields.Name = "chkEnableDefaultValuesCustomFields"
        Me.chkEnableDefaultValuesCustomFields.Size = New System.Drawing.Size(210, 17)
        Me.chkEnableDefaultValuesCustomFields.TabIndex = 19
        Me.chkEnableDefaultValuesCustomFields.Text = "Enable default value for Custom Fields"
        Me.chkEnableDefaultValuesCustomFields.UseVisualStyleBackColor = True
        '
        'FPS
        '
        Me.FPS.AccessibleDescription = ""
        Me.FPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FPS.Location = New System.Drawing.Point(6, 114)
        Me.FPS.Name = "FPS"
        Me.FPS.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FPS_Sheet1})
        Me.FPS.Size = New System.Drawing.Size(760, 348)
        Me.FPS.TabIndex = 18
        '
        'FPS_Sheet1
        '
        Me.FPS_Sheet1.Reset()
        Me.FPS_Sheet1.SheetName = "Sheet1"
        '
        'picNoCF
        '
        Me.picNoCF.Controls.Add(Me.lblNoCustomFields)
        Me.picNoCF.Location = New System.Drawing.Point(70, 177)
        Me.picNoCF.Name = "picNoCF"
        Me.picNoCF.Size = New System.Drawing.Size(633, 275)
        Me.picNoCF.TabIndex = 77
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
        Me.lblNoCustomFields.Size = New System.Drawing.Size(627, 87)
        Me.lblNoCustomFields.TabIndex = 0
        Me.lblNoCustomFields.Text = "There are no custom fields defined"
        Me.lblNoCustomFields.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ucMyReportingOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbMyReportingOptions)
        Me.Name = "ucMyReportingOptions"
        Me.Size = New System.Drawing.Size(780, 494)
        Me.tbMyReportingOptions.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picNoCF.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboDefaultValueForActivity As System.Windows.Forms.ComboBox
    Friend WithEvents lblDefaultTaskValue As System.Windows.Forms.Label
    Friend WithEvents lblProjectDefaultValue As System.Windows.Forms.Label
    Friend WithEvents cboDefaultValueForProject As System.Windows.Forms.ComboBox
    Friend WithEvents chkEnableDefaultValueForProjectTask As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmbedURL As System.Windows.Forms.CheckBox
    Friend WithEvents chkDontAllowChangesToReportedItem As System.Windows.Forms.CheckBox
    Friend WithEvents chkDontAllowMultipleItemsReporting As System.Windows.Forms.CheckBox
    Friend WithEvents chkAskForConfirmationBeforeReporting As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarkCompleteForReportedTasks As System.Windows.Forms.CheckBox
    Friend WithEvents chkReportCompletedTaskItemsAutomatically As System.Windows.Forms.CheckBox
    Friend WithEvents chkReportIemsOnDueDateLapsedAutomatically As System.Windows.Forms.CheckBox
    Friend WithEvents chkMoveReportedItemsToSubFolder As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowRecurring As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowPrivate As System.Windows.Forms.CheckBox
    Friend WithEvents tbMyReportingOptions As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents chkEnableDefaultValuesCustomFields As System.Windows.Forms.CheckBox
    Friend WithEvents FPS As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FPS_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents picNoCF As System.Windows.Forms.GroupBox
    Friend WithEvents lblNoCustomFields As System.Windows.Forms.Label

End Class
