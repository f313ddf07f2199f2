<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fProgress
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblStatusOverall = New System.Windows.Forms.Label()
        Me.pbOverall = New System.Windows.Forms.ProgressBar()
        Me.lblStatusParent = New System.Windows.Forms.Label()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.lblStatusInner = New System.Windows.Forms.Label()
        Me.pb2 = New System.Windows.Forms.ProgressBar()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblPST = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        Me.lblStatusOverall.Location = New System.Drawing.Point(12, 12)
        Me.lblStatusOverall.Name = "lblStatusOverall"
        Me.lblStatusOverall.Size = New System.Drawing.Size(571, 31)
        Me.pbOverall.Location = New System.Drawing.Point(12, 46)
        Me.pbOverall.Name = "pbOverall"
        Me.pbOverall.Size = New System.Drawing.Size(571, 8)
        Me.lblStatusParent.Location = New System.Drawing.Point(12, 66)
        Me.lblStatusParent.Name = "lblStatusParent"
        Me.lblStatusParent.Size = New System.Drawing.Size(571, 31)
        Me.pb.Location = New System.Drawing.Point(12, 100)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(571, 8)
        Me.lblStatusInner.Location = New System.Drawing.Point(12, 120)
        Me.lblStatusInner.Name = "lblStatusInner"
        Me.lblStatusInner.Size = New System.Drawing.Size(571, 31)
        Me.pb2.Location = New System.Drawing.Point(12, 154)
        Me.pb2.Name = "pb2"
        Me.pb2.Size = New System.Drawing.Size(571, 8)
        Me.lblPST.Location = New System.Drawing.Point(12, 186)
        Me.lblPST.Name = "lblPST"
        Me.lblPST.Size = New System.Drawing.Size(460, 24)
        Me.cmdCancel.Location = New System.Drawing.Point(483, 180)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 30)
        Me.cmdCancel.Text = "Cancel"
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        Me.ClientSize = New System.Drawing.Size(600, 222)
        Me.Controls.Add(Me.lblStatusOverall)
        Me.Controls.Add(Me.pbOverall)
        Me.Controls.Add(Me.lblStatusParent)
        Me.Controls.Add(Me.pb)
        Me.Controls.Add(Me.lblStatusInner)
        Me.Controls.Add(Me.pb2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblPST)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "fProgress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Please wait... Processing"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblStatusOverall As System.Windows.Forms.Label
    Friend WithEvents pbOverall As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatusParent As System.Windows.Forms.Label
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatusInner As System.Windows.Forms.Label
    Friend WithEvents pb2 As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblPST As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
End Class
