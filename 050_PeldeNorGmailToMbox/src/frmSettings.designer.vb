<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.cmbSize = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.gbSettings = New System.Windows.Forms.GroupBox
        Me.cmbCount = New System.Windows.Forms.ComboBox
        Me.optYear = New System.Windows.Forms.RadioButton
        Me.optSender = New System.Windows.Forms.RadioButton
        Me.optEmailsCount = New System.Windows.Forms.RadioButton
        Me.optSize = New System.Windows.Forms.RadioButton
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.optGenerateSingleMbox = New System.Windows.Forms.RadioButton
        Me.optGenerateMultipleMboxes = New System.Windows.Forms.RadioButton
        Me.gbSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbSize
        '
        Me.cmbSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSize.FormattingEnabled = True
        Me.cmbSize.Location = New System.Drawing.Point(178, 22)
        Me.cmbSize.Name = "cmbSize"
        Me.cmbSize.Size = New System.Drawing.Size(134, 21)
        Me.cmbSize.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(468, 39)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Choose a MBOX output option"
        '
        'gbSettings
        '
        Me.gbSettings.Controls.Add(Me.cmbCount)
        Me.gbSettings.Controls.Add(Me.optYear)
        Me.gbSettings.Controls.Add(Me.optSender)
        Me.gbSettings.Controls.Add(Me.optEmailsCount)
        Me.gbSettings.Controls.Add(Me.optSize)
        Me.gbSettings.Controls.Add(Me.cmbSize)
        Me.gbSettings.Location = New System.Drawing.Point(43, 115)
        Me.gbSettings.Name = "gbSettings"
        Me.gbSettings.Size = New System.Drawing.Size(437, 156)
        Me.gbSettings.TabIndex = 3
        Me.gbSettings.TabStop = False
        '
        'cmbCount
        '
        Me.cmbCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCount.FormattingEnabled = True
        Me.cmbCount.Location = New System.Drawing.Point(178, 55)
        Me.cmbCount.Name = "cmbCount"
        Me.cmbCount.Size = New System.Drawing.Size(134, 21)
        Me.cmbCount.TabIndex = 3
        '
        'optYear
        '
        Me.optYear.AutoSize = True
        Me.optYear.Location = New System.Drawing.Point(23, 121)
        Me.optYear.Name = "optYear"
        Me.optYear.Size = New System.Drawing.Size(61, 17)
        Me.optYear.TabIndex = 5
        Me.optYear.TabStop = True
        Me.optYear.Text = "by Year"
        Me.optYear.UseVisualStyleBackColor = True
        '
        'optSender
        '
        Me.optSender.AutoSize = True
        Me.optSender.Location = New System.Drawing.Point(23, 88)
        Me.optSender.Name = "optSender"
        Me.optSender.Size = New System.Drawing.Size(142, 17)
        Me.optSender.TabIndex = 4
        Me.optSender.TabStop = True
        Me.optSender.Text = "by Sender Email Address"
        Me.optSender.UseVisualStyleBackColor = True
        '
        'optEmailsCount
        '
        Me.optEmailsCount.AutoSize = True
        Me.optEmailsCount.Location = New System.Drawing.Point(23, 55)
        Me.optEmailsCount.Name = "optEmailsCount"
        Me.optEmailsCount.Size = New System.Drawing.Size(123, 17)
        Me.optEmailsCount.TabIndex = 2
        Me.optEmailsCount.TabStop = True
        Me.optEmailsCount.Text = "With Emails Count of"
        Me.optEmailsCount.UseVisualStyleBackColor = True
        '
        'optSize
        '
        Me.optSize.AutoSize = True
        Me.optSize.Location = New System.Drawing.Point(23, 23)
        Me.optSize.Name = "optSize"
        Me.optSize.Size = New System.Drawing.Size(119, 17)
        Me.optSize.TabIndex = 0
        Me.optSize.TabStop = True
        Me.optSize.Text = "With Size roughly of"
        Me.optSize.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(355, 291)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(125, 29)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdSave.Location = New System.Drawing.Point(221, 291)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(125, 29)
        Me.cmdSave.TabIndex = 4
        Me.cmdSave.Text = "Continue >>"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'optGenerateSingleMbox
        '
        Me.optGenerateSingleMbox.AutoSize = True
        Me.optGenerateSingleMbox.Location = New System.Drawing.Point(24, 61)
        Me.optGenerateSingleMbox.Name = "optGenerateSingleMbox"
        Me.optGenerateSingleMbox.Size = New System.Drawing.Size(227, 17)
        Me.optGenerateSingleMbox.TabIndex = 1
        Me.optGenerateSingleMbox.TabStop = True
        Me.optGenerateSingleMbox.Text = "Generate single MBOX file per Email Folder"
        Me.optGenerateSingleMbox.UseVisualStyleBackColor = True
        '
        'optGenerateMultipleMboxes
        '
        Me.optGenerateMultipleMboxes.AutoSize = True
        Me.optGenerateMultipleMboxes.Location = New System.Drawing.Point(24, 92)
        Me.optGenerateMultipleMboxes.Name = "optGenerateMultipleMboxes"
        Me.optGenerateMultipleMboxes.Size = New System.Drawing.Size(237, 17)
        Me.optGenerateMultipleMboxes.TabIndex = 2
        Me.optGenerateMultipleMboxes.TabStop = True
        Me.optGenerateMultipleMboxes.Text = "Generate multiple MBOX files per Email folder"
        Me.optGenerateMultipleMboxes.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AcceptButton = Me.cmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(495, 348)
        Me.Controls.Add(Me.optGenerateMultipleMboxes)
        Me.Controls.Add(Me.optGenerateSingleMbox)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.gbSettings)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MBOX Output Choice"
        Me.gbSettings.ResumeLayout(False)
        Me.gbSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents gbSettings As System.Windows.Forms.GroupBox
    Friend WithEvents optSender As System.Windows.Forms.RadioButton
    Friend WithEvents optEmailsCount As System.Windows.Forms.RadioButton
    Friend WithEvents optSize As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents optYear As System.Windows.Forms.RadioButton
    Friend WithEvents cmbCount As System.Windows.Forms.ComboBox
    Friend WithEvents optGenerateSingleMbox As System.Windows.Forms.RadioButton
    Friend WithEvents optGenerateMultipleMboxes As System.Windows.Forms.RadioButton
End Class
