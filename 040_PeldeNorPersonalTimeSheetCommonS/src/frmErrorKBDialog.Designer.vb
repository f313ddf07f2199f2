<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErrorKBDialog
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
        Me.lblAttentionNeeded = New System.Windows.Forms.Label()
        Me.txtSuggestion = New System.Windows.Forms.TextBox()
        Me.cmdOpenKB = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.lblBuild = New System.Windows.Forms.Label()
        Me.lblApplication = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblAttentionNeeded
        '
        Me.lblAttentionNeeded.AutoSize = True
        Me.lblAttentionNeeded.Location = New System.Drawing.Point(10, 11)
        Me.lblAttentionNeeded.Name = "lblAttentionNeeded"
        Me.lblAttentionNeeded.Size = New System.Drawing.Size(39, 13)
        Me.lblAttentionNeeded.TabIndex = 0
        Me.lblAttentionNeeded.Text = "Label1"
        '
        'txtSuggestion
        '
        Me.txtSuggestion.Location = New System.Drawing.Point(14, 34)
        Me.txtSuggestion.Name = "txtSuggestion"
        Me.txtSuggestion.Size = New System.Drawing.Size(467, 20)
        Me.txtSuggestion.TabIndex = 1
        '
        'cmdOpenKB
        '
        Me.cmdOpenKB.Location = New System.Drawing.Point(13, 64)
        Me.cmdOpenKB.Name = "cmdOpenKB"
        Me.cmdOpenKB.Size = New System.Drawing.Size(168, 27)
        Me.cmdOpenKB.TabIndex = 2
        Me.cmdOpenKB.Text = "Button1"
        Me.cmdOpenKB.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(497, 32)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(79, 21)
        Me.cmdExit.TabIndex = 3
        Me.cmdExit.Text = "Button2"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'lblBuild
        '
        Me.lblBuild.AutoSize = True
        Me.lblBuild.Location = New System.Drawing.Point(442, 70)
        Me.lblBuild.Name = "lblBuild"
        Me.lblBuild.Size = New System.Drawing.Size(39, 13)
        Me.lblBuild.TabIndex = 4
        Me.lblBuild.Text = "Label1"
        '
        'lblApplication
        '
        Me.lblApplication.AutoSize = True
        Me.lblApplication.Location = New System.Drawing.Point(446, 104)
        Me.lblApplication.Name = "lblApplication"
        Me.lblApplication.Size = New System.Drawing.Size(39, 13)
        Me.lblApplication.TabIndex = 5
        Me.lblApplication.Text = "Label1"
        '
        'frmErrorKBDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(580, 259)
        Me.Controls.Add(Me.lblApplication)
        Me.Controls.Add(Me.lblBuild)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdOpenKB)
        Me.Controls.Add(Me.txtSuggestion)
        Me.Controls.Add(Me.lblAttentionNeeded)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmErrorKBDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmErrorKBDialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAttentionNeeded As System.Windows.Forms.Label
    Friend WithEvents txtSuggestion As System.Windows.Forms.TextBox
    Friend WithEvents cmdOpenKB As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblBuild As System.Windows.Forms.Label
    Friend WithEvents lblApplication As System.Windows.Forms.Label
End Class
