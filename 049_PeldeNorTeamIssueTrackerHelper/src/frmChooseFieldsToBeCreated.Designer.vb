<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChooseFieldsToBeCreated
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
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdConfirm = New System.Windows.Forms.Button
        Me.lstFields = New System.Windows.Forms.CheckedListBox
        Me.lblSelectFields = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(362, 86)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(146, 32)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdConfirm
        '
        Me.cmdConfirm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdConfirm.Location = New System.Drawing.Point(362, 48)
        Me.cmdConfirm.Name = "cmdConfirm"
        Me.cmdConfirm.Size = New System.Drawing.Size(146, 32)
        Me.cmdConfirm.TabIndex = 2
        Me.cmdConfirm.Text = "Confirm"
        Me.cmdConfirm.UseVisualStyleBackColor = True
        '
        'lstFields
        '
        Me.lstFields.CheckOnClick = True
        Me.lstFields.FormattingEnabled = True
        Me.lstFields.Location = New System.Drawing.Point(12, 48)
        Me.lstFields.Name = "lstFields"
        Me.lstFields.Size = New System.Drawing.Size(344, 469)
        Me.lstFields.TabIndex = 1
        '
        'lblSelectFields
        '
        Me.lblSelectFields.Location = New System.Drawing.Point(12, 9)
        Me.lblSelectFields.Name = "lblSelectFields"
        Me.lblSelectFields.Size = New System.Drawing.Size(496, 36)
        Me.lblSelectFields.TabIndex = 4
        Me.lblSelectFields.Text = "Choose helpdesk fields for which corresponding new SharePoint fields would be crea" & _
            "ted"
        Me.lblSelectFields.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmChooseFieldsToBeCreated
        '
        Me.AcceptButton = Me.cmdConfirm
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(520, 524)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdConfirm)
        Me.Controls.Add(Me.lstFields)
        Me.Controls.Add(Me.lblSelectFields)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChooseFieldsToBeCreated"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose Outlook Fields..."
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdConfirm As System.Windows.Forms.Button
    Friend WithEvents lstFields As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblSelectFields As System.Windows.Forms.Label
End Class
