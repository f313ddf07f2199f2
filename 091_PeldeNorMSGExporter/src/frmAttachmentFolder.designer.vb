<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttachmentFolder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAttachmentFolder))
        Me.lbl1 = New System.Windows.Forms.Label
        Me.lblWarning = New System.Windows.Forms.Label
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cboDays = New System.Windows.Forms.ComboBox
        Me.optAutoOutputOlderDays = New System.Windows.Forms.RadioButton
        Me.optAutoOutputWhenReceived = New System.Windows.Forms.RadioButton
        Me.optNone = New System.Windows.Forms.RadioButton
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.txtAttachmentFolderPathSeparate = New System.Windows.Forms.TextBox
        Me.optSeparate = New System.Windows.Forms.RadioButton
        Me.optGlobal = New System.Windows.Forms.RadioButton
        Me.txtAttachmentFolderPathGlobal = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl1
        '
        Me.lbl1.Location = New System.Drawing.Point(10, 9)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(530, 18)
        Me.lbl1.TabIndex = 0
        Me.lbl1.Text = "File folder to which items from this Outlook folder will be exported as MSG files"
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(12, 285)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(308, 32)
        Me.lblWarning.TabIndex = 2
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Image = CType(resources.GetObject("cmdBrowse.Image"), System.Drawing.Image)
        Me.cmdBrowse.Location = New System.Drawing.Point(472, 103)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(30, 24)
        Me.cmdBrowse.TabIndex = 3
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(444, 288)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(94, 29)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Image = CType(resources.GetObject("cmdOK.Image"), System.Drawing.Image)
        Me.cmdOK.Location = New System.Drawing.Point(326, 288)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(112, 29)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "Save"
        Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(141, 91)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "days"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboDays)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.optAutoOutputOlderDays)
        Me.GroupBox1.Controls.Add(Me.optAutoOutputWhenReceived)
        Me.GroupBox1.Controls.Add(Me.optNone)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 135)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(526, 133)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Automation"
        '
        'cboDays
        '
        Me.cboDays.FormattingEnabled = True
        Me.cboDays.Location = New System.Drawing.Point(31, 88)
        Me.cboDays.Name = "cboDays"
        Me.cboDays.Size = New System.Drawing.Size(104, 21)
        Me.cboDays.TabIndex = 3
        '
        'optAutoOutputOlderDays
        '
        Me.optAutoOutputOlderDays.AutoSize = True
        Me.optAutoOutputOlderDays.Location = New System.Drawing.Point(14, 65)
        Me.optAutoOutputOlderDays.Name = "optAutoOutputOlderDays"
        Me.optAutoOutputOlderDays.Size = New System.Drawing.Size(329, 17)
        Me.optAutoOutputOlderDays.TabIndex = 2
        Me.optAutoOutputOlderDays.TabStop = True
        Me.optAutoOutputOlderDays.Text = "Automatically output the MSG file if the Outlook item is older than"
        Me.optAutoOutputOlderDays.UseVisualStyleBackColor = True
        '
        'optAutoOutputWhenReceived
        '
        Me.optAutoOutputWhenReceived.AutoSize = True
        Me.optAutoOutputWhenReceived.Location = New System.Drawing.Point(14, 42)
        Me.optAutoOutputWhenReceived.Name = "optAutoOutputWhenReceived"
        Me.optAutoOutputWhenReceived.Size = New System.Drawing.Size(344, 17)
        Me.optAutoOutputWhenReceived.TabIndex = 1
        Me.optAutoOutputWhenReceived.TabStop = True
        Me.optAutoOutputWhenReceived.Text = "Automatically output the MSG file when the Outlook item is received"
        Me.optAutoOutputWhenReceived.UseVisualStyleBackColor = True
        '
        'optNone
        '
        Me.optNone.AutoSize = True
        Me.optNone.Location = New System.Drawing.Point(14, 19)
        Me.optNone.Name = "optNone"
        Me.optNone.Size = New System.Drawing.Size(51, 17)
        Me.optNone.TabIndex = 0
        Me.optNone.TabStop = True
        Me.optNone.Text = "None"
        Me.optNone.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.Image = CType(resources.GetObject("cmdRemove.Image"), System.Drawing.Image)
        Me.cmdRemove.Location = New System.Drawing.Point(508, 103)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(30, 24)
        Me.cmdRemove.TabIndex = 14
        Me.cmdRemove.Text = "..."
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'txtAttachmentFolderPathSeparate
        '
        Me.txtAttachmentFolderPathSeparate.Location = New System.Drawing.Point(42, 105)
        Me.txtAttachmentFolderPathSeparate.Name = "txtAttachmentFolderPathSeparate"
        Me.txtAttachmentFolderPathSeparate.Size = New System.Drawing.Size(424, 20)
        Me.txtAttachmentFolderPathSeparate.TabIndex = 12
        '
        'optSeparate
        '
        Me.optSeparate.Location = New System.Drawing.Point(26, 82)
        Me.optSeparate.Name = "optSeparate"
        Me.optSeparate.Size = New System.Drawing.Size(518, 17)
        Me.optSeparate.TabIndex = 11
        Me.optSeparate.Text = "Use this particular folder"
        Me.optSeparate.UseVisualStyleBackColor = True
        '
        'optGlobal
        '
        Me.optGlobal.Checked = True
        Me.optGlobal.Location = New System.Drawing.Point(26, 30)
        Me.optGlobal.Name = "optGlobal"
        Me.optGlobal.Size = New System.Drawing.Size(514, 20)
        Me.optGlobal.TabIndex = 9
        Me.optGlobal.TabStop = True
        Me.optGlobal.Text = "Use the global folder"
        Me.optGlobal.UseVisualStyleBackColor = True
        '
        'txtAttachmentFolderPathGlobal
        '
        Me.txtAttachmentFolderPathGlobal.BackColor = System.Drawing.Color.AliceBlue
        Me.txtAttachmentFolderPathGlobal.Location = New System.Drawing.Point(42, 50)
        Me.txtAttachmentFolderPathGlobal.Name = "txtAttachmentFolderPathGlobal"
        Me.txtAttachmentFolderPathGlobal.ReadOnly = True
        Me.txtAttachmentFolderPathGlobal.Size = New System.Drawing.Size(498, 20)
        Me.txtAttachmentFolderPathGlobal.TabIndex = 10
        '
        'frmAttachmentFolder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(551, 329)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.txtAttachmentFolderPathSeparate)
        Me.Controls.Add(Me.optSeparate)
        Me.Controls.Add(Me.optGlobal)
        Me.Controls.Add(Me.txtAttachmentFolderPathGlobal)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.lbl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAttachmentFolder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Specify a file folder to store the exported MSG files"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboDays As System.Windows.Forms.ComboBox
    Friend WithEvents optAutoOutputOlderDays As System.Windows.Forms.RadioButton
    Friend WithEvents optAutoOutputWhenReceived As System.Windows.Forms.RadioButton
    Friend WithEvents optNone As System.Windows.Forms.RadioButton
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents txtAttachmentFolderPathSeparate As System.Windows.Forms.TextBox
    Friend WithEvents optSeparate As System.Windows.Forms.RadioButton
    Friend WithEvents optGlobal As System.Windows.Forms.RadioButton
    Friend WithEvents txtAttachmentFolderPathGlobal As System.Windows.Forms.TextBox
End Class
