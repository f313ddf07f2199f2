<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatistics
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatistics))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdAppointments = New System.Windows.Forms.Button
        Me.cmdTask = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "For which items type do you want to run Statistics on?"
        '
        'cmdAppointments
        '
        Me.cmdAppointments.Image = CType(resources.GetObject("cmdAppointments.Image"), System.Drawing.Image)
        Me.cmdAppointments.Location = New System.Drawing.Point(15, 48)
        Me.cmdAppointments.Name = "cmdAppointments"
        Me.cmdAppointments.Size = New System.Drawing.Size(155, 74)
        Me.cmdAppointments.TabIndex = 1
        Me.cmdAppointments.Text = "Appointments"
        Me.cmdAppointments.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdAppointments.UseVisualStyleBackColor = True
        '
        'cmdTask
        '
        Me.cmdTask.Image = CType(resources.GetObject("cmdTask.Image"), System.Drawing.Image)
        Me.cmdTask.Location = New System.Drawing.Point(15, 138)
        Me.cmdTask.Name = "cmdTask"
        Me.cmdTask.Size = New System.Drawing.Size(155, 74)
        Me.cmdTask.TabIndex = 2
        Me.cmdTask.Text = "Tasks"
        Me.cmdTask.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdTask.UseVisualStyleBackColor = True
        '
        'frmStatistics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 222)
        Me.Controls.Add(Me.cmdTask)
        Me.Controls.Add(Me.cmdAppointments)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStatistics"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose a Statistics Type"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdAppointments As System.Windows.Forms.Button
    Friend WithEvents cmdTask As System.Windows.Forms.Button
End Class
