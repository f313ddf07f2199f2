<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOLAPManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOLAPManager))
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.lblProgressMain = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'pb
        '
        Me.pb.Location = New System.Drawing.Point(4, 37)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(351, 14)
        Me.pb.TabIndex = 0
        '
        'lblProgressMain
        '
        Me.lblProgressMain.AutoSize = True
        Me.lblProgressMain.Location = New System.Drawing.Point(7, 15)
        Me.lblProgressMain.Name = "lblProgressMain"
        Me.lblProgressMain.Size = New System.Drawing.Size(73, 13)
        Me.lblProgressMain.TabIndex = 1
        Me.lblProgressMain.Text = "Please Wait..."
        '
        'frmOLAPManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(363, 65)
        Me.Controls.Add(Me.lblProgressMain)
        Me.Controls.Add(Me.pb)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOLAPManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Processing..."
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pb As ProgressBar
    Friend WithEvents lblProgressMain As Label
End Class
