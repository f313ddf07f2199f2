<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPdfA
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPdfA))
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.opt3u = New System.Windows.Forms.RadioButton()
        Me.opt2u = New System.Windows.Forms.RadioButton()
        Me.opt3b = New System.Windows.Forms.RadioButton()
        Me.opt2b = New System.Windows.Forms.RadioButton()
        Me.opt1b = New System.Windows.Forms.RadioButton()
        Me.opt3a = New System.Windows.Forms.RadioButton()
        Me.opt2a = New System.Windows.Forms.RadioButton()
        Me.opt1a = New System.Windows.Forms.RadioButton()
        Me.tbSummary = New System.Windows.Forms.TextBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.GroupBox21.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.opt3u)
        Me.GroupBox21.Controls.Add(Me.opt2u)
        Me.GroupBox21.Controls.Add(Me.opt3b)
        Me.GroupBox21.Controls.Add(Me.opt2b)
        Me.GroupBox21.Controls.Add(Me.opt1b)
        Me.GroupBox21.Controls.Add(Me.opt3a)
        Me.GroupBox21.Controls.Add(Me.opt2a)
        Me.GroupBox21.Controls.Add(Me.opt1a)
        Me.GroupBox21.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(233, 225)
        Me.GroupBox21.TabIndex = 0
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "Choose a PDF/A Conformance Level"
        '
        'opt3u
        '
        Me.opt3u.AutoSize = True
        Me.opt3u.Location = New System.Drawing.Point(27, 190)
        Me.opt3u.Name = "opt3u"
        Me.opt3u.Size = New System.Drawing.Size(73, 17)
        Me.opt3u.TabIndex = 7
        Me.opt3u.TabStop = True
        Me.opt3u.Text = "PDF/A-3u"
        Me.opt3u.UseVisualStyleBackColor = True
        '
        'opt2u
        '
        Me.opt2u.AutoSize = True
        Me.opt2u.Location = New System.Drawing.Point(27, 167)
        Me.opt2u.Name = "opt2u"
        Me.opt2u.Size = New System.Drawing.Size(73, 17)
        Me.opt2u.TabIndex = 6
        Me.opt2u.TabStop = True
        Me.opt2u.Text = "PDF/A-2u"
        Me.opt2u.UseVisualStyleBackColor = True
        '
        'opt3b
        '
        Me.opt3b.AutoSize = True
        Me.opt3b.Location = New System.Drawing.Point(27, 144)
        Me.opt3b.Name = "opt3b"
        Me.opt3b.Size = New System.Drawing.Size(73, 17)
        Me.opt3b.TabIndex = 5
        Me.opt3b.TabStop = True
        Me.opt3b.Text = "PDF/A-3b"
        Me.opt3b.UseVisualStyleBackColor = True
        '
        'opt2b
        '
        Me.opt2b.AutoSize = True
        Me.opt2b.Location = New System.Drawing.Point(27, 121)
        Me.opt2b.Name = "opt2b"
        Me.opt2b.Size = New System.Drawing.Size(73, 17)
        Me.opt2b.TabIndex = 4
        Me.opt2b.TabStop = True
        Me.opt2b.Text = "PDF/A-2b"
        Me.opt2b.UseVisualStyleBackColor = True
        '
        'opt1b
        '
        Me.opt1b.AutoSize = True
        Me.opt1b.Location = New System.Drawing.Point(27, 98)
        Me.opt1b.Name = "opt1b"
        Me.opt1b.Size = New System.Drawing.Size(73, 17)
        Me.opt1b.TabIndex = 3
        Me.opt1b.TabStop = True
        Me.opt1b.Text = "PDF/A-1b"
        Me.opt1b.UseVisualStyleBackColor = True
        '
        'opt3a
        '
        Me.opt3a.AutoSize = True
        Me.opt3a.Location = New System.Drawing.Point(27, 75)
        Me.opt3a.Name = "opt3a"
        Me.opt3a.Size = New System.Drawing.Size(73, 17)
        Me.opt3a.TabIndex = 2
        Me.opt3a.TabStop = True
        Me.opt3a.Text = "PDF/A-3a"
        Me.opt3a.UseVisualStyleBackColor = True
        '
        'opt2a
        '
        Me.opt2a.AutoSize = True
        Me.opt2a.Location = New System.Drawing.Point(27, 52)
        Me.opt2a.Name = "opt2a"
        Me.opt2a.Size = New System.Drawing.Size(73, 17)
        Me.opt2a.TabIndex = 1
        Me.opt2a.TabStop = True
        Me.opt2a.Text = "PDF/A-2a"
        Me.opt2a.UseVisualStyleBackColor = True
        '
        'opt1a
        '
        Me.opt1a.AutoSize = True
        Me.opt1a.Location = New System.Drawing.Point(27, 29)
        Me.opt1a.Name = "opt1a"
        Me.opt1a.Size = New System.Drawing.Size(73, 17)
        Me.opt1a.TabIndex = 0
        Me.opt1a.TabStop = True
        Me.opt1a.Text = "PDF/A-1a"
        Me.opt1a.UseVisualStyleBackColor = True
        '
        'tbSummary
        '
        Me.tbSummary.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbSummary.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSummary.Location = New System.Drawing.Point(255, 19)
        Me.tbSummary.Multiline = True
        Me.tbSummary.Name = "tbSummary"
        Me.tbSummary.ReadOnly = True
        Me.tbSummary.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbSummary.Size = New System.Drawing.Size(555, 218)
        Me.tbSummary.TabIndex = 1
        Me.tbSummary.Text = resources.GetString("tbSummary.Text")
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.Location = New System.Drawing.Point(575, 271)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(109, 28)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "Continue"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(690, 271)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(109, 28)
        Me.cmdExit.TabIndex = 3
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'frmPdfA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(822, 336)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.tbSummary)
        Me.Controls.Add(Me.GroupBox21)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPdfA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Choose a PDF/A option"
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox21 As GroupBox
    Friend WithEvents opt3u As RadioButton
    Friend WithEvents opt2u As RadioButton
    Friend WithEvents opt3b As RadioButton
    Friend WithEvents opt2b As RadioButton
    Friend WithEvents opt1b As RadioButton
    Friend WithEvents opt3a As RadioButton
    Friend WithEvents opt2a As RadioButton
    Friend WithEvents opt1a As RadioButton
    Friend WithEvents tbSummary As TextBox
    Friend WithEvents cmdSave As Button
    Friend WithEvents cmdExit As Button
End Class
