<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplitPdfSettings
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplitPdfSettings))
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.lblOpenPassword = New System.Windows.Forms.Label()
        Me.gbOptions = New System.Windows.Forms.GroupBox()
        Me.optPagesRange = New System.Windows.Forms.RadioButton()
        Me.optIterationAndPageCount = New System.Windows.Forms.RadioButton()
        Me.optIteration = New System.Windows.Forms.RadioButton()
        Me.lblChoosePFX = New System.Windows.Forms.Label()
        Me.cbChooseFolder = New System.Windows.Forms.Button()
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.tbFolder = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSplit = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.optBookmark = New System.Windows.Forms.RadioButton()
        Me.gbOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbName
        '
        Me.tbName.Location = New System.Drawing.Point(160, 24)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(300, 20)
        Me.tbName.TabIndex = 4
        '
        'lblOpenPassword
        '
        Me.lblOpenPassword.Location = New System.Drawing.Point(23, 27)
        Me.lblOpenPassword.Name = "lblOpenPassword"
        Me.lblOpenPassword.Size = New System.Drawing.Size(114, 13)
        Me.lblOpenPassword.TabIndex = 3
        Me.lblOpenPassword.Text = "Generic Name"
        Me.lblOpenPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gbOptions
        '
        Me.gbOptions.Controls.Add(Me.optBookmark)
        Me.gbOptions.Controls.Add(Me.optPagesRange)
        Me.gbOptions.Controls.Add(Me.optIterationAndPageCount)
        Me.gbOptions.Controls.Add(Me.optIteration)
        Me.gbOptions.Location = New System.Drawing.Point(26, 75)
        Me.gbOptions.Name = "gbOptions"
        Me.gbOptions.Size = New System.Drawing.Size(587, 134)
        Me.gbOptions.TabIndex = 5
        Me.gbOptions.TabStop = False
        Me.gbOptions.Text = "Suffix of the split PDFs"
        '
        'optPagesRange
        '
        Me.optPagesRange.AutoSize = True
        Me.optPagesRange.Location = New System.Drawing.Point(19, 76)
        Me.optPagesRange.Name = "optPagesRange"
        Me.optPagesRange.Size = New System.Drawing.Size(286, 17)
        Me.optPagesRange.TabIndex = 5
        Me.optPagesRange.TabStop = True
        Me.optPagesRange.Text = "Pages Range [E.g., sample-1-5.pdf, sample-6-10.pdf ...]"
        Me.optPagesRange.UseVisualStyleBackColor = True
        '
        'optIterationAndPageCount
        '
        Me.optIterationAndPageCount.AutoSize = True
        Me.optIterationAndPageCount.Location = New System.Drawing.Point(19, 53)
        Me.optIterationAndPageCount.Name = "optIterationAndPageCount"
        Me.optIterationAndPageCount.Size = New System.Drawing.Size(396, 17)
        Me.optIterationAndPageCount.TabIndex = 3
        Me.optIterationAndPageCount.TabStop = True
        Me.optIterationAndPageCount.Text = "Iteration + Pages Count [E.g., sample-1(4 pages).pdf, sample-2(6 pages).pdf ...]"
        Me.optIterationAndPageCount.UseVisualStyleBackColor = True
        '
        'optIteration
        '
        Me.optIteration.AutoSize = True
        Me.optIteration.Checked = True
        Me.optIteration.Location = New System.Drawing.Point(19, 30)
        Me.optIteration.Name = "optIteration"
        Me.optIteration.Size = New System.Drawing.Size(235, 17)
        Me.optIteration.TabIndex = 2
        Me.optIteration.TabStop = True
        Me.optIteration.Text = "Iteration [E.g., sample-1.pdf, sample-2.pdf ...]"
        Me.optIteration.UseVisualStyleBackColor = True
        '
        'lblChoosePFX
        '
        Me.lblChoosePFX.AutoSize = True
        Me.lblChoosePFX.Location = New System.Drawing.Point(23, 225)
        Me.lblChoosePFX.Name = "lblChoosePFX"
        Me.lblChoosePFX.Size = New System.Drawing.Size(44, 13)
        Me.lblChoosePFX.TabIndex = 6
        Me.lblChoosePFX.Text = "Save In"
        Me.lblChoosePFX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbChooseFolder
        '
        Me.cbChooseFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbChooseFolder.ImageKey = "folder"
        Me.cbChooseFolder.ImageList = Me.il16
        Me.cbChooseFolder.Location = New System.Drawing.Point(513, 242)
        Me.cbChooseFolder.Name = "cbChooseFolder"
        Me.cbChooseFolder.Size = New System.Drawing.Size(100, 24)
        Me.cbChooseFolder.TabIndex = 8
        Me.cbChooseFolder.Text = "Choose .."
        Me.cbChooseFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbChooseFolder.UseVisualStyleBackColor = True
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "folder")
        Me.il16.Images.SetKeyName(1, "split")
        '
        'tbFolder
        '
        Me.tbFolder.BackColor = System.Drawing.SystemColors.Window
        Me.tbFolder.Location = New System.Drawing.Point(26, 245)
        Me.tbFolder.Name = "tbFolder"
        Me.tbFolder.Size = New System.Drawing.Size(481, 20)
        Me.tbFolder.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(2, 303)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(666, 1)
        Me.Label1.TabIndex = 9
        '
        'cmdExit
        '
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(549, 318)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(110, 28)
        Me.cmdExit.TabIndex = 11
        Me.cmdExit.Text = "Cancel"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdSplit
        '
        Me.cmdSplit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSplit.ImageKey = "split"
        Me.cmdSplit.ImageList = Me.il16
        Me.cmdSplit.Location = New System.Drawing.Point(396, 318)
        Me.cmdSplit.Name = "cmdSplit"
        Me.cmdSplit.Size = New System.Drawing.Size(147, 28)
        Me.cmdSplit.TabIndex = 10
        Me.cmdSplit.Text = "Continue >>"
        Me.cmdSplit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSplit.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(466, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = ".pdf"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(12, 326)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(378, 13)
        Me.lblWarning.TabIndex = 13
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optBookmark
        '
        Me.optBookmark.AutoSize = True
        Me.optBookmark.Location = New System.Drawing.Point(19, 99)
        Me.optBookmark.Name = "optBookmark"
        Me.optBookmark.Size = New System.Drawing.Size(154, 17)
        Me.optBookmark.TabIndex = 6
        Me.optBookmark.TabStop = True
        Me.optBookmark.Text = "Bookmark or Custom Name"
        Me.optBookmark.UseVisualStyleBackColor = True
        '
        'frmSplitPdfSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(671, 391)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdSplit)
        Me.Controls.Add(Me.lblChoosePFX)
        Me.Controls.Add(Me.cbChooseFolder)
        Me.Controls.Add(Me.tbFolder)
        Me.Controls.Add(Me.gbOptions)
        Me.Controls.Add(Me.tbName)
        Me.Controls.Add(Me.lblOpenPassword)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplitPdfSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Split PDF Naming"
        Me.gbOptions.ResumeLayout(False)
        Me.gbOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents lblOpenPassword As System.Windows.Forms.Label
    Friend WithEvents gbOptions As System.Windows.Forms.GroupBox
    Friend WithEvents optPagesRange As System.Windows.Forms.RadioButton
    Friend WithEvents optIterationAndPageCount As System.Windows.Forms.RadioButton
    Friend WithEvents optIteration As System.Windows.Forms.RadioButton
    Friend WithEvents lblChoosePFX As System.Windows.Forms.Label
    Friend WithEvents cbChooseFolder As System.Windows.Forms.Button
    Friend WithEvents tbFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdSplit As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents il16 As ImageList
    Friend WithEvents optBookmark As RadioButton
End Class
