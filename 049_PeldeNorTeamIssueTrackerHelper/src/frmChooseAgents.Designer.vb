<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChooseAgents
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChooseAgents))
        Me.lblSelectTechnician = New System.Windows.Forms.Label()
        Me.lstTechnicians = New System.Windows.Forms.CheckedListBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdInsert = New System.Windows.Forms.Button()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblSelectTechnician
        '
        Me.lblSelectTechnician.Location = New System.Drawing.Point(12, 9)
        Me.lblSelectTechnician.Name = "lblSelectTechnician"
        Me.lblSelectTechnician.Size = New System.Drawing.Size(415, 21)
        Me.lblSelectTechnician.TabIndex = 27
        Me.lblSelectTechnician.Text = "Select Technicians"
        Me.lblSelectTechnician.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstTechnicians
        '
        Me.lstTechnicians.CheckOnClick = True
        Me.lstTechnicians.FormattingEnabled = True
        Me.lstTechnicians.Location = New System.Drawing.Point(12, 33)
        Me.lstTechnicians.Name = "lstTechnicians"
        Me.lstTechnicians.Size = New System.Drawing.Size(259, 334)
        Me.lstTechnicians.TabIndex = 2
        Me.lstTechnicians.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(277, 69)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(150, 30)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdInsert
        '
        Me.cmdInsert.Image = CType(resources.GetObject("cmdInsert.Image"), System.Drawing.Image)
        Me.cmdInsert.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdInsert.Location = New System.Drawing.Point(277, 33)
        Me.cmdInsert.Name = "cmdInsert"
        Me.cmdInsert.Size = New System.Drawing.Size(150, 30)
        Me.cmdInsert.TabIndex = 3
        Me.cmdInsert.Text = "Add"
        Me.cmdInsert.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdInsert.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(277, 102)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(150, 265)
        Me.lblWarning.TabIndex = 31
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmChooseAgents
        '
        Me.AcceptButton = Me.cmdInsert
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(439, 378)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdInsert)
        Me.Controls.Add(Me.lstTechnicians)
        Me.Controls.Add(Me.lblSelectTechnician)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChooseAgents"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose Agents"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSelectTechnician As System.Windows.Forms.Label
    Friend WithEvents lstTechnicians As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdInsert As System.Windows.Forms.Button
    Friend WithEvents lblWarning As System.Windows.Forms.Label
End Class
