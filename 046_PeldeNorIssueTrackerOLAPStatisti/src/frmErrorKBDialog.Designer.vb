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
        Me.txtSuggestion = New System.Windows.Forms.TextBox
        Me.cmdOpenKB = New System.Windows.Forms.Button
        Me.wwwKB = New System.Windows.Forms.WebBrowser
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.lblApplication = New System.Windows.Forms.Label
        Me.lblBuild = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtSuggestion
        '
        Me.txtSuggestion.Location = New System.Drawing.Point(12, 25)
        Me.txtSuggestion.Multiline = True
        Me.txtSuggestion.Name = "txtSuggestion"
        Me.txtSuggestion.ReadOnly = True
        Me.txtSuggestion.Size = New System.Drawing.Size(556, 201)
        Me.txtSuggestion.TabIndex = 1
        '
        'cmdOpenKB
        '
        Me.cmdOpenKB.Location = New System.Drawing.Point(400, 324)
        Me.cmdOpenKB.Name = "cmdOpenKB"
        Me.cmdOpenKB.Size = New System.Drawing.Size(168, 27)
        Me.cmdOpenKB.TabIndex = 2
        Me.cmdOpenKB.Text = "Open KB"
        Me.cmdOpenKB.UseVisualStyleBackColor = True
        '
        'wwwKB
        '
        Me.wwwKB.Location = New System.Drawing.Point(12, 253)
        Me.wwwKB.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wwwKB.Name = "wwwKB"
        Me.wwwKB.Size = New System.Drawing.Size(556, 52)
        Me.wwwKB.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(11, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Attention Needed!"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(9, 237)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(205, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Click the KB below to view the possible fix"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(400, 357)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(168, 27)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Exit"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lblApplication
        '
        Me.lblApplication.AutoSize = True
        Me.lblApplication.Location = New System.Drawing.Point(12, 357)
        Me.lblApplication.Name = "lblApplication"
        Me.lblApplication.Size = New System.Drawing.Size(39, 13)
        Me.lblApplication.TabIndex = 11
        Me.lblApplication.Text = "Label1"
        '
        'lblBuild
        '
        Me.lblBuild.AutoSize = True
        Me.lblBuild.Location = New System.Drawing.Point(12, 324)
        Me.lblBuild.Name = "lblBuild"
        Me.lblBuild.Size = New System.Drawing.Size(39, 13)
        Me.lblBuild.TabIndex = 10
        Me.lblBuild.Text = "Label1"
        '
        'frmErrorKBDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(580, 396)
        Me.Controls.Add(Me.lblApplication)
        Me.Controls.Add(Me.lblBuild)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.wwwKB)
        Me.Controls.Add(Me.cmdOpenKB)
        Me.Controls.Add(Me.txtSuggestion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmErrorKBDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Possible Fix"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSuggestion As System.Windows.Forms.TextBox
    Friend WithEvents cmdOpenKB As System.Windows.Forms.Button
    Friend WithEvents wwwKB As System.Windows.Forms.WebBrowser
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblApplication As System.Windows.Forms.Label
    Friend WithEvents lblBuild As System.Windows.Forms.Label
End Class
