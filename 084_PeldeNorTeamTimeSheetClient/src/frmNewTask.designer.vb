<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewTask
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
        Me.lblTask = New System.Windows.Forms.Label()
        Me.lblProject = New System.Windows.Forms.Label()
        Me.lblRate = New System.Windows.Forms.Label()
        Me.lblCoordinator = New System.Windows.Forms.Label()
        Me.lblDueDate = New System.Windows.Forms.Label()
        Me.txtActivityName = New System.Windows.Forms.TextBox()
        Me.txtProject = New System.Windows.Forms.TextBox()
        Me.txtRate = New System.Windows.Forms.TextBox()
        Me.txtCoordinator = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.dtpDueDate = New System.Windows.Forms.DateTimePicker()
        Me.SuspendLayout()
        '
        'lblTask
        '
        Me.lblTask.Location = New System.Drawing.Point(12, 6)
        Me.lblTask.Name = "lblTask"
        Me.lblTask.Size = New System.Drawing.Size(78, 19)
        Me.lblTask.TabIndex = 0
        Me.lblTask.Text = "Activity Name"
        Me.lblTask.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblProject
        '
        Me.lblProject.Location = New System.Drawing.Point(12, 29)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Size = New System.Drawing.Size(78, 19)
        Me.lblProject.TabIndex = 1
        Me.lblProject.Text = "Project"
        Me.lblProject.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRate
        '
        Me.lblRate.Location = New System.Drawing.Point(12, 58)
        Me.lblRate.Name = "lblRate"
        Me.lblRate.Size = New System.Drawing.Size(78, 19)
        Me.lblRate.TabIndex = 2
        Me.lblRate.Text = "Rate"
        Me.lblRate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCoordinator
        '
        Me.lblCoordinator.Location = New System.Drawing.Point(11, 84)
        Me.lblCoordinator.Name = "lblCoordinator"
        Me.lblCoordinator.Size = New System.Drawing.Size(78, 19)
        Me.lblCoordinator.TabIndex = 3
        Me.lblCoordinator.Text = "Coordinator"
        Me.lblCoordinator.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDueDate
        '
        Me.lblDueDate.Location = New System.Drawing.Point(11, 109)
        Me.lblDueDate.Name = "lblDueDate"
        Me.lblDueDate.Size = New System.Drawing.Size(78, 19)
        Me.lblDueDate.TabIndex = 4
        Me.lblDueDate.Text = "Due Date"
        Me.lblDueDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtActivityName
        '
        Me.txtActivityName.Location = New System.Drawing.Point(93, 6)
        Me.txtActivityName.Name = "txtActivityName"
        Me.txtActivityName.Size = New System.Drawing.Size(163, 20)
        Me.txtActivityName.TabIndex = 5
        '
        'txtProject
        '
        Me.txtProject.Location = New System.Drawing.Point(93, 32)
        Me.txtProject.Name = "txtProject"
        Me.txtProject.Size = New System.Drawing.Size(163, 20)
        Me.txtProject.TabIndex = 6
        '
        'txtRate
        '
        Me.txtRate.Location = New System.Drawing.Point(93, 58)
        Me.txtRate.Name = "txtRate"
        Me.txtRate.Size = New System.Drawing.Size(163, 20)
        Me.txtRate.TabIndex = 7
        '
        'txtCoordinator
        '
        Me.txtCoordinator.Location = New System.Drawing.Point(93, 83)
        Me.txtCoordinator.Name = "txtCoordinator"
        Me.txtCoordinator.Size = New System.Drawing.Size(163, 20)
        Me.txtCoordinator.TabIndex = 8
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(181, 145)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 26)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(101, 145)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(74, 26)
        Me.cmdAdd.TabIndex = 11
        Me.cmdAdd.Text = "Add"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'dtpDueDate
        '
        Me.dtpDueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDueDate.Location = New System.Drawing.Point(95, 107)
        Me.dtpDueDate.Name = "dtpDueDate"
        Me.dtpDueDate.Size = New System.Drawing.Size(160, 20)
        Me.dtpDueDate.TabIndex = 12
        '
        'frmNewTask
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(268, 195)
        Me.Controls.Add(Me.dtpDueDate)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtCoordinator)
        Me.Controls.Add(Me.txtRate)
        Me.Controls.Add(Me.txtProject)
        Me.Controls.Add(Me.txtActivityName)
        Me.Controls.Add(Me.lblDueDate)
        Me.Controls.Add(Me.lblCoordinator)
        Me.Controls.Add(Me.lblRate)
        Me.Controls.Add(Me.lblProject)
        Me.Controls.Add(Me.lblTask)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewTask"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add New Activity"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTask As System.Windows.Forms.Label
    Friend WithEvents lblProject As System.Windows.Forms.Label
    Friend WithEvents lblRate As System.Windows.Forms.Label
    Friend WithEvents lblCoordinator As System.Windows.Forms.Label
    Friend WithEvents lblDueDate As System.Windows.Forms.Label
    Friend WithEvents txtActivityName As System.Windows.Forms.TextBox
    Friend WithEvents txtProject As System.Windows.Forms.TextBox
    Friend WithEvents txtRate As System.Windows.Forms.TextBox
    Friend WithEvents txtCoordinator As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents dtpDueDate As System.Windows.Forms.DateTimePicker
End Class
