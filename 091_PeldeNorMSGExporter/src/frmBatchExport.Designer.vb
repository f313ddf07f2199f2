<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchExport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBatchExport))
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.lblProcessing = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.txtGlobalFolder = New System.Windows.Forms.TextBox()
        Me.cmdBrowseFolder = New System.Windows.Forms.Button()
        Me.optCustomFolder = New System.Windows.Forms.RadioButton()
        Me.optGlobalFolder = New System.Windows.Forms.RadioButton()
        Me.cmdContinue = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.txtChosenFolder = New System.Windows.Forms.TextBox()
        Me.lblChosenOutlookFolder = New System.Windows.Forms.Label()
        Me.panelProgress = New System.Windows.Forms.Panel()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.txtCustomFolder = New System.Windows.Forms.ComboBox()
        Me.panel1.SuspendLayout()
        Me.panelProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFolder
        '
        Me.lblFolder.Location = New System.Drawing.Point(9, 4)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(595, 56)
        Me.lblFolder.TabIndex = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(509, 93)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(95, 27)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'pb
        '
        Me.pb.Location = New System.Drawing.Point(9, 76)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(595, 11)
        Me.pb.TabIndex = 2
        '
        'lblProcessing
        '
        Me.lblProcessing.Location = New System.Drawing.Point(12, 60)
        Me.lblProcessing.Name = "lblProcessing"
        Me.lblProcessing.Size = New System.Drawing.Size(594, 13)
        Me.lblProcessing.TabIndex = 1
        Me.lblProcessing.Text = "Processing..."
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(550, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "You are about to export all the contents of this folder includes subfolders to a " & _
    "file folder"
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.txtCustomFolder)
        Me.panel1.Controls.Add(Me.txtGlobalFolder)
        Me.panel1.Controls.Add(Me.cmdBrowseFolder)
        Me.panel1.Controls.Add(Me.optCustomFolder)
        Me.panel1.Controls.Add(Me.optGlobalFolder)
        Me.panel1.Location = New System.Drawing.Point(12, 71)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(606, 114)
        Me.panel1.TabIndex = 3
        '
        'txtGlobalFolder
        '
        Me.txtGlobalFolder.BackColor = System.Drawing.Color.AliceBlue
        Me.txtGlobalFolder.Location = New System.Drawing.Point(24, 26)
        Me.txtGlobalFolder.Name = "txtGlobalFolder"
        Me.txtGlobalFolder.ReadOnly = True
        Me.txtGlobalFolder.Size = New System.Drawing.Size(473, 20)
        Me.txtGlobalFolder.TabIndex = 1
        '
        'cmdBrowseFolder
        '
        Me.cmdBrowseFolder.Image = CType(resources.GetObject("cmdBrowseFolder.Image"), System.Drawing.Image)
        Me.cmdBrowseFolder.Location = New System.Drawing.Point(503, 75)
        Me.cmdBrowseFolder.Name = "cmdBrowseFolder"
        Me.cmdBrowseFolder.Size = New System.Drawing.Size(95, 27)
        Me.cmdBrowseFolder.TabIndex = 4
        Me.cmdBrowseFolder.Text = "Browse"
        Me.cmdBrowseFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdBrowseFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdBrowseFolder.UseVisualStyleBackColor = True
        '
        'optCustomFolder
        '
        Me.optCustomFolder.AutoSize = True
        Me.optCustomFolder.Location = New System.Drawing.Point(4, 55)
        Me.optCustomFolder.Name = "optCustomFolder"
        Me.optCustomFolder.Size = New System.Drawing.Size(149, 17)
        Me.optCustomFolder.TabIndex = 2
        Me.optCustomFolder.Text = "Use this particular location"
        Me.optCustomFolder.UseVisualStyleBackColor = True
        '
        'optGlobalFolder
        '
        Me.optGlobalFolder.AutoSize = True
        Me.optGlobalFolder.Checked = True
        Me.optGlobalFolder.Location = New System.Drawing.Point(3, 3)
        Me.optGlobalFolder.Name = "optGlobalFolder"
        Me.optGlobalFolder.Size = New System.Drawing.Size(259, 17)
        Me.optGlobalFolder.TabIndex = 0
        Me.optGlobalFolder.TabStop = True
        Me.optGlobalFolder.Text = "Use the predefined folder destination (set globally)"
        Me.optGlobalFolder.UseVisualStyleBackColor = True
        '
        'cmdContinue
        '
        Me.cmdContinue.Image = CType(resources.GetObject("cmdContinue.Image"), System.Drawing.Image)
        Me.cmdContinue.Location = New System.Drawing.Point(398, 191)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(111, 27)
        Me.cmdContinue.TabIndex = 5
        Me.cmdContinue.Text = "Continue..."
        Me.cmdContinue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdContinue.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdContinue.UseVisualStyleBackColor = True
        '
        'txtChosenFolder
        '
        Me.txtChosenFolder.BackColor = System.Drawing.Color.AliceBlue
        Me.txtChosenFolder.Location = New System.Drawing.Point(12, 25)
        Me.txtChosenFolder.Name = "txtChosenFolder"
        Me.txtChosenFolder.ReadOnly = True
        Me.txtChosenFolder.Size = New System.Drawing.Size(598, 20)
        Me.txtChosenFolder.TabIndex = 1
        '
        'lblChosenOutlookFolder
        '
        Me.lblChosenOutlookFolder.Location = New System.Drawing.Point(9, 3)
        Me.lblChosenOutlookFolder.Name = "lblChosenOutlookFolder"
        Me.lblChosenOutlookFolder.Size = New System.Drawing.Size(592, 19)
        Me.lblChosenOutlookFolder.TabIndex = 0
        Me.lblChosenOutlookFolder.Text = "Chosen Outlook Folder"
        '
        'panelProgress
        '
        Me.panelProgress.Controls.Add(Me.lblFolder)
        Me.panelProgress.Controls.Add(Me.pb)
        Me.panelProgress.Controls.Add(Me.lblProcessing)
        Me.panelProgress.Controls.Add(Me.cmdCancel)
        Me.panelProgress.Location = New System.Drawing.Point(3, 224)
        Me.panelProgress.Name = "panelProgress"
        Me.panelProgress.Size = New System.Drawing.Size(615, 124)
        Me.panelProgress.TabIndex = 7
        Me.panelProgress.Visible = False
        '
        'lblTotal
        '
        Me.lblTotal.ForeColor = System.Drawing.Color.Green
        Me.lblTotal.Location = New System.Drawing.Point(18, 191)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(374, 19)
        Me.lblTotal.TabIndex = 4
        '
        'cmdExit
        '
        Me.cmdExit.Location = New System.Drawing.Point(515, 191)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(95, 27)
        Me.cmdExit.TabIndex = 6
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'txtCustomFolder
        '
        Me.txtCustomFolder.FormattingEnabled = True
        Me.txtCustomFolder.Location = New System.Drawing.Point(24, 78)
        Me.txtCustomFolder.Name = "txtCustomFolder"
        Me.txtCustomFolder.Size = New System.Drawing.Size(473, 21)
        Me.txtCustomFolder.TabIndex = 3
        '
        'frmBatchExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(619, 350)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.panelProgress)
        Me.Controls.Add(Me.lblChosenOutlookFolder)
        Me.Controls.Add(Me.txtChosenFolder)
        Me.Controls.Add(Me.cmdContinue)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBatchExport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Batch Export"
        Me.TopMost = True
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        Me.panelProgress.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProcessing As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents optCustomFolder As System.Windows.Forms.RadioButton
    Friend WithEvents optGlobalFolder As System.Windows.Forms.RadioButton
    Friend WithEvents cmdContinue As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents txtChosenFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblChosenOutlookFolder As System.Windows.Forms.Label
    Friend WithEvents panelProgress As System.Windows.Forms.Panel
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents txtGlobalFolder As System.Windows.Forms.TextBox
    Friend WithEvents txtCustomFolder As System.Windows.Forms.ComboBox
End Class
