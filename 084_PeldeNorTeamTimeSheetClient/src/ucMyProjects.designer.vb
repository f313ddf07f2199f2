<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMyProjects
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucMyProjects))
        Me.ilProject = New System.Windows.Forms.ImageList(Me.components)
        Me.lblSelectTask = New System.Windows.Forms.Label
        Me.lblAllProjects = New System.Windows.Forms.Label
        Me.lvProjects = New System.Windows.Forms.ListView
        Me.project = New System.Windows.Forms.ColumnHeader
        Me.frameSelectedProject = New System.Windows.Forms.GroupBox
        Me.picProjectColor = New System.Windows.Forms.PictureBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtProjectRate = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.txtFinishDate = New System.Windows.Forms.TextBox
        Me.txtStartDate = New System.Windows.Forms.TextBox
        Me.txtProjectManager = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lstTasks1 = New System.Windows.Forms.ListBox
        Me.frameSelectedTask = New System.Windows.Forms.GroupBox
        Me.txtDueDate = New System.Windows.Forms.TextBox
        Me.txtTaskRate = New System.Windows.Forms.TextBox
        Me.txtTaskCoordinator = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.chkSelectAllTasks = New System.Windows.Forms.CheckBox
        Me.cmdNewTask = New System.Windows.Forms.Button
        Me.cmdMyRate = New System.Windows.Forms.Button
        Me.lstTasks = New System.Windows.Forms.CheckedListBox
        Me.panelTasks = New System.Windows.Forms.Panel
        Me.frameSelectedProject.SuspendLayout()
        CType(Me.picProjectColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frameSelectedTask.SuspendLayout()
        Me.panelTasks.SuspendLayout()
        Me.SuspendLayout()
        '
        'ilProject
        '
        Me.ilProject.ImageStream = CType(resources.GetObject("ilProject.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilProject.TransparentColor = System.Drawing.Color.Transparent
        Me.ilProject.Images.SetKeyName(0, "project")
        Me.ilProject.Images.SetKeyName(1, "activity")
        '
        'lblSelectTask
        '
        Me.lblSelectTask.AutoSize = True
        Me.lblSelectTask.Location = New System.Drawing.Point(348, 8)
        Me.lblSelectTask.Name = "lblSelectTask"
        Me.lblSelectTask.Size = New System.Drawing.Size(151, 13)
        Me.lblSelectTask.TabIndex = 3
        Me.lblSelectTask.Text = "Select Activities for this project"
        '
        'lblAllProjects
        '
        Me.lblAllProjects.AutoSize = True
        Me.lblAllProjects.Location = New System.Drawing.Point(12, 8)
        Me.lblAllProjects.Name = "lblAllProjects"
        Me.lblAllProjects.Size = New System.Drawing.Size(105, 13)
        Me.lblAllProjects.TabIndex = 0
        Me.lblAllProjects.Text = "All Available Projects"
        '
        'lvProjects
        '
        Me.lvProjects.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvProjects.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvProjects.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.project})
        Me.lvProjects.FullRowSelect = True
        Me.lvProjects.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvProjects.HideSelection = False
        Me.lvProjects.Location = New System.Drawing.Point(12, 25)
        Me.lvProjects.MultiSelect = False
        Me.lvProjects.Name = "lvProjects"
        Me.lvProjects.Size = New System.Drawing.Size(331, 304)
        Me.lvProjects.SmallImageList = Me.ilProject
        Me.lvProjects.TabIndex = 1
        Me.lvProjects.UseCompatibleStateImageBehavior = False
        Me.lvProjects.View = System.Windows.Forms.View.Details
        '
        'project
        '
        Me.project.Width = 300
        '
        'frameSelectedProject
        '
        Me.frameSelectedProject.BackColor = System.Drawing.Color.Transparent
        Me.frameSelectedProject.Controls.Add(Me.picProjectColor)
        Me.frameSelectedProject.Controls.Add(Me.Label8)
        Me.frameSelectedProject.Controls.Add(Me.txtProjectRate)
        Me.frameSelectedProject.Controls.Add(Me.Label7)
        Me.frameSelectedProject.Controls.Add(Me.txtDescription)
        Me.frameSelectedProject.Controls.Add(Me.txtFinishDate)
        Me.frameSelectedProject.Controls.Add(Me.txtStartDate)
        Me.frameSelectedProject.Controls.Add(Me.txtProjectManager)
        Me.frameSelectedProject.Controls.Add(Me.Label6)
        Me.frameSelectedProject.Controls.Add(Me.Label5)
        Me.frameSelectedProject.Controls.Add(Me.Label4)
        Me.frameSelectedProject.Controls.Add(Me.Label3)
        Me.frameSelectedProject.Location = New System.Drawing.Point(12, 339)
        Me.frameSelectedProject.Name = "frameSelectedProject"
        Me.frameSelectedProject.Size = New System.Drawing.Size(330, 124)
        Me.frameSelectedProject.TabIndex = 2
        Me.frameSelectedProject.TabStop = False
        Me.frameSelectedProject.Text = "Project Name"
        '
        'picProjectColor
        '
        Me.picProjectColor.Location = New System.Drawing.Point(274, 36)
        Me.picProjectColor.Name = "picProjectColor"
        Me.picProjectColor.Size = New System.Drawing.Size(49, 20)
        Me.picProjectColor.TabIndex = 11
        Me.picProjectColor.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(229, 34)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 13)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Color:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtProjectRate
        '
        Me.txtProjectRate.BackColor = System.Drawing.SystemColors.Control
        Me.txtProjectRate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtProjectRate.Location = New System.Drawing.Point(274, 12)
        Me.txtProjectRate.Name = "txtProjectRate"
        Me.txtProjectRate.ReadOnly = True
        Me.txtProjectRate.Size = New System.Drawing.Size(50, 13)
        Me.txtProjectRate.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(229, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Rate:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Control
        Me.txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDescription.Location = New System.Drawing.Point(89, 71)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(235, 47)
        Me.txtDescription.TabIndex = 7
        Me.txtDescription.TabStop = False
        '
        'txtFinishDate
        '
        Me.txtFinishDate.BackColor = System.Drawing.SystemColors.Control
        Me.txtFinishDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtFinishDate.Location = New System.Drawing.Point(88, 51)
        Me.txtFinishDate.Name = "txtFinishDate"
        Me.txtFinishDate.ReadOnly = True
        Me.txtFinishDate.Size = New System.Drawing.Size(134, 13)
        Me.txtFinishDate.TabIndex = 6
        Me.txtFinishDate.TabStop = False
        '
        'txtStartDate
        '
        Me.txtStartDate.BackColor = System.Drawing.SystemColors.Control
        Me.txtStartDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStartDate.Location = New System.Drawing.Point(88, 32)
        Me.txtStartDate.Name = "txtStartDate"
        Me.txtStartDate.ReadOnly = True
        Me.txtStartDate.Size = New System.Drawing.Size(134, 13)
        Me.txtStartDate.TabIndex = 5
        Me.txtStartDate.TabStop = False
        '
        'txtProjectManager
        '
        Me.txtProjectManager.BackColor = System.Drawing.SystemColors.Control
        Me.txtProjectManager.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtProjectManager.Location = New System.Drawing.Point(88, 16)
        Me.txtProjectManager.Name = "txtProjectManager"
        Me.txtProjectManager.ReadOnly = True
        Me.txtProjectManager.Size = New System.Drawing.Size(134, 13)
        Me.txtProjectManager.TabIndex = 4
        Me.txtProjectManager.TabStop = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Description:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 51)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Finish Date:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Start Date:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(7, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(75, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Manager:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lstTasks1
        '
        Me.lstTasks1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstTasks1.FormattingEnabled = True
        Me.lstTasks1.Location = New System.Drawing.Point(19, 178)
        Me.lstTasks1.Name = "lstTasks1"
        Me.lstTasks1.Size = New System.Drawing.Size(137, 91)
        Me.lstTasks1.TabIndex = 5
        Me.lstTasks1.Visible = False
        '
        'frameSelectedTask
        '
        Me.frameSelectedTask.BackColor = System.Drawing.Color.Transparent
        Me.frameSelectedTask.Controls.Add(Me.txtDueDate)
        Me.frameSelectedTask.Controls.Add(Me.txtTaskRate)
        Me.frameSelectedTask.Controls.Add(Me.txtTaskCoordinator)
        Me.frameSelectedTask.Controls.Add(Me.Label9)
        Me.frameSelectedTask.Controls.Add(Me.Label10)
        Me.frameSelectedTask.Controls.Add(Me.Label11)
        Me.frameSelectedTask.Location = New System.Drawing.Point(351, 339)
        Me.frameSelectedTask.Name = "frameSelectedTask"
        Me.frameSelectedTask.Size = New System.Drawing.Size(278, 124)
        Me.frameSelectedTask.TabIndex = 6
        Me.frameSelectedTask.TabStop = False
        Me.frameSelectedTask.Text = "Activity Name"
        '
        'txtDueDate
        '
        Me.txtDueDate.BackColor = System.Drawing.SystemColors.Control
        Me.txtDueDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDueDate.Location = New System.Drawing.Point(82, 89)
        Me.txtDueDate.Name = "txtDueDate"
        Me.txtDueDate.ReadOnly = True
        Me.txtDueDate.Size = New System.Drawing.Size(187, 13)
        Me.txtDueDate.TabIndex = 13
        Me.txtDueDate.TabStop = False
        '
        'txtTaskRate
        '
        Me.txtTaskRate.BackColor = System.Drawing.SystemColors.Control
        Me.txtTaskRate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTaskRate.Location = New System.Drawing.Point(82, 66)
        Me.txtTaskRate.Name = "txtTaskRate"
        Me.txtTaskRate.ReadOnly = True
        Me.txtTaskRate.Size = New System.Drawing.Size(187, 13)
        Me.txtTaskRate.TabIndex = 12
        Me.txtTaskRate.TabStop = False
        '
        'txtTaskCoordinator
        '
        Me.txtTaskCoordinator.BackColor = System.Drawing.SystemColors.Control
        Me.txtTaskCoordinator.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTaskCoordinator.Location = New System.Drawing.Point(82, 43)
        Me.txtTaskCoordinator.Name = "txtTaskCoordinator"
        Me.txtTaskCoordinator.ReadOnly = True
        Me.txtTaskCoordinator.Size = New System.Drawing.Size(187, 13)
        Me.txtTaskCoordinator.TabIndex = 11
        Me.txtTaskCoordinator.TabStop = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 89)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Due Date:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 66)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Rate:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(12, 44)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Coordinator:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSelectAllTasks
        '
        Me.chkSelectAllTasks.AutoSize = True
        Me.chkSelectAllTasks.Location = New System.Drawing.Point(635, 347)
        Me.chkSelectAllTasks.Name = "chkSelectAllTasks"
        Me.chkSelectAllTasks.Size = New System.Drawing.Size(70, 17)
        Me.chkSelectAllTasks.TabIndex = 3
        Me.chkSelectAllTasks.Text = "Select All"
        Me.chkSelectAllTasks.UseVisualStyleBackColor = True
        '
        'cmdNewTask
        '
        Me.cmdNewTask.Location = New System.Drawing.Point(635, 390)
        Me.cmdNewTask.Name = "cmdNewTask"
        Me.cmdNewTask.Size = New System.Drawing.Size(83, 29)
        Me.cmdNewTask.TabIndex = 4
        Me.cmdNewTask.Text = "New ..."
        Me.cmdNewTask.UseVisualStyleBackColor = True
        '
        'cmdMyRate
        '
        Me.cmdMyRate.Location = New System.Drawing.Point(635, 425)
        Me.cmdMyRate.Name = "cmdMyRate"
        Me.cmdMyRate.Size = New System.Drawing.Size(83, 29)
        Me.cmdMyRate.TabIndex = 5
        Me.cmdMyRate.Text = "My Rate ..."
        Me.cmdMyRate.UseVisualStyleBackColor = True
        '
        'lstTasks
        '
        Me.lstTasks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstTasks.CheckOnClick = True
        Me.lstTasks.FormattingEnabled = True
        Me.lstTasks.Location = New System.Drawing.Point(13, 3)
        Me.lstTasks.Name = "lstTasks"
        Me.lstTasks.Size = New System.Drawing.Size(143, 165)
        Me.lstTasks.TabIndex = 2
        '
        'panelTasks
        '
        Me.panelTasks.BackColor = System.Drawing.Color.White
        Me.panelTasks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelTasks.Controls.Add(Me.lstTasks)
        Me.panelTasks.Controls.Add(Me.lstTasks1)
        Me.panelTasks.Location = New System.Drawing.Point(349, 25)
        Me.panelTasks.Name = "panelTasks"
        Me.panelTasks.Size = New System.Drawing.Size(395, 304)
        Me.panelTasks.TabIndex = 7
        '
        'ucMyProjects
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panelTasks)
        Me.Controls.Add(Me.lvProjects)
        Me.Controls.Add(Me.cmdMyRate)
        Me.Controls.Add(Me.lblAllProjects)
        Me.Controls.Add(Me.cmdNewTask)
        Me.Controls.Add(Me.chkSelectAllTasks)
        Me.Controls.Add(Me.frameSelectedTask)
        Me.Controls.Add(Me.frameSelectedProject)
        Me.Controls.Add(Me.lblSelectTask)
        Me.Name = "ucMyProjects"
        Me.Size = New System.Drawing.Size(758, 486)
        Me.frameSelectedProject.ResumeLayout(False)
        Me.frameSelectedProject.PerformLayout()
        CType(Me.picProjectColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frameSelectedTask.ResumeLayout(False)
        Me.frameSelectedTask.PerformLayout()
        Me.panelTasks.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ilProject As System.Windows.Forms.ImageList
    Friend WithEvents lblSelectTask As System.Windows.Forms.Label
    Friend WithEvents lblAllProjects As System.Windows.Forms.Label
    Friend WithEvents lvProjects As System.Windows.Forms.ListView
    Friend WithEvents project As System.Windows.Forms.ColumnHeader
    Friend WithEvents frameSelectedProject As System.Windows.Forms.GroupBox
    Friend WithEvents picProjectColor As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtProjectRate As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtFinishDate As System.Windows.Forms.TextBox
    Friend WithEvents txtStartDate As System.Windows.Forms.TextBox
    Friend WithEvents txtProjectManager As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstTasks1 As System.Windows.Forms.ListBox
    Friend WithEvents frameSelectedTask As System.Windows.Forms.GroupBox
    Friend WithEvents txtDueDate As System.Windows.Forms.TextBox
    Friend WithEvents txtTaskRate As System.Windows.Forms.TextBox
    Friend WithEvents txtTaskCoordinator As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkSelectAllTasks As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNewTask As System.Windows.Forms.Button
    Friend WithEvents cmdMyRate As System.Windows.Forms.Button
    Friend WithEvents lstTasks As System.Windows.Forms.CheckedListBox
    Friend WithEvents panelTasks As System.Windows.Forms.Panel
End Class
