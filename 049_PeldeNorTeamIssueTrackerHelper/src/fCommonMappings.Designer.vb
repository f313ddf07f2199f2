<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCommonMappings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fCommonMappings))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblMapFields = New System.Windows.Forms.Label()
        Me.cmdAutoCreateSPFields = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblCustomFields = New System.Windows.Forms.Label()
        Me.lblOptional = New System.Windows.Forms.Label()
        Me.lblRequiredFields = New System.Windows.Forms.Label()
        Me.lbl5orLess = New System.Windows.Forms.Label()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.lblPrefixCode = New System.Windows.Forms.Label()
        Me.cmdClearApp = New System.Windows.Forms.Button()
        Me.cmdSharePointListURL = New System.Windows.Forms.Button()
        Me.txtSharePointListURL = New System.Windows.Forms.TextBox()
        Me.lblSelectList = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.FPS = New FarPoint.Win.Spread.FpSpread()
        Me.FPS_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.ctxFields = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MandatoryFieldsOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllFieldsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForTheFollowingFieldsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxFields.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.FPS, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(728, 630)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblMapFields)
        Me.Panel1.Controls.Add(Me.cmdAutoCreateSPFields)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.lblCustomFields)
        Me.Panel1.Controls.Add(Me.lblOptional)
        Me.Panel1.Controls.Add(Me.lblRequiredFields)
        Me.Panel1.Controls.Add(Me.lbl5orLess)
        Me.Panel1.Controls.Add(Me.txtPrefix)
        Me.Panel1.Controls.Add(Me.lblPrefixCode)
        Me.Panel1.Controls.Add(Me.cmdClearApp)
        Me.Panel1.Controls.Add(Me.cmdSharePointListURL)
        Me.Panel1.Controls.Add(Me.txtSharePointListURL)
        Me.Panel1.Controls.Add(Me.lblSelectList)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(728, 125)
        Me.Panel1.TabIndex = 0
        '
        'lblMapFields
        '
        Me.lblMapFields.AutoSize = True
        Me.lblMapFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMapFields.Location = New System.Drawing.Point(3, 108)
        Me.lblMapFields.Name = "lblMapFields"
        Me.lblMapFields.Size = New System.Drawing.Size(290, 13)
        Me.lblMapFields.TabIndex = 26
        Me.lblMapFields.Text = "Map fields between Outlook mail to SharePoint list"
        '
        'cmdAutoCreateSPFields
        '
        Me.cmdAutoCreateSPFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutoCreateSPFields.Image = CType(resources.GetObject("cmdAutoCreateSPFields.Image"), System.Drawing.Image)
        Me.cmdAutoCreateSPFields.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAutoCreateSPFields.Location = New System.Drawing.Point(426, 45)
        Me.cmdAutoCreateSPFields.Name = "cmdAutoCreateSPFields"
        Me.cmdAutoCreateSPFields.Size = New System.Drawing.Size(288, 27)
        Me.cmdAutoCreateSPFields.TabIndex = 53
        Me.cmdAutoCreateSPFields.Text = "Auto Create && Map Fields..."
        Me.cmdAutoCreateSPFields.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Honeydew
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Location = New System.Drawing.Point(554, 105)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(20, 12)
        Me.PictureBox3.TabIndex = 39
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.LemonChiffon
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(554, 90)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 12)
        Me.PictureBox2.TabIndex = 38
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(554, 75)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 12)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'lblCustomFields
        '
        Me.lblCustomFields.AutoSize = True
        Me.lblCustomFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomFields.Location = New System.Drawing.Point(580, 104)
        Me.lblCustomFields.Name = "lblCustomFields"
        Me.lblCustomFields.Size = New System.Drawing.Size(65, 12)
        Me.lblCustomFields.TabIndex = 37
        Me.lblCustomFields.Text = "Custom Fields"
        '
        'lblOptional
        '
        Me.lblOptional.AutoSize = True
        Me.lblOptional.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptional.Location = New System.Drawing.Point(580, 90)
        Me.lblOptional.Name = "lblOptional"
        Me.lblOptional.Size = New System.Drawing.Size(66, 12)
        Me.lblOptional.TabIndex = 36
        Me.lblOptional.Text = "Optional Fields"
        '
        'lblRequiredFields
        '
        Me.lblRequiredFields.AutoSize = True
        Me.lblRequiredFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRequiredFields.Location = New System.Drawing.Point(580, 75)
        Me.lblRequiredFields.Name = "lblRequiredFields"
        Me.lblRequiredFields.Size = New System.Drawing.Size(69, 12)
        Me.lblRequiredFields.TabIndex = 35
        Me.lblRequiredFields.Text = "Required Fields"
        '
        'lbl5orLess
        '
        Me.lbl5orLess.ForeColor = System.Drawing.Color.Green
        Me.lbl5orLess.Location = New System.Drawing.Point(88, 71)
        Me.lbl5orLess.Name = "lbl5orLess"
        Me.lbl5orLess.Size = New System.Drawing.Size(334, 33)
        Me.lbl5orLess.TabIndex = 33
        Me.lbl5orLess.Text = "Please provide a unique code of 5 or less characters"
        '
        'txtPrefix
        '
        Me.txtPrefix.Location = New System.Drawing.Point(6, 71)
        Me.txtPrefix.MaxLength = 5
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(76, 20)
        Me.txtPrefix.TabIndex = 32
        '
        'lblPrefixCode
        '
        Me.lblPrefixCode.AutoSize = True
        Me.lblPrefixCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrefixCode.Location = New System.Drawing.Point(3, 55)
        Me.lblPrefixCode.Name = "lblPrefixCode"
        Me.lblPrefixCode.Size = New System.Drawing.Size(165, 13)
        Me.lblPrefixCode.TabIndex = 31
        Me.lblPrefixCode.Text = "Unique Tracking Prefix Code"
        '
        'cmdClearApp
        '
        Me.cmdClearApp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearApp.Location = New System.Drawing.Point(623, 15)
        Me.cmdClearApp.Name = "cmdClearApp"
        Me.cmdClearApp.Size = New System.Drawing.Size(91, 27)
        Me.cmdClearApp.TabIndex = 30
        Me.cmdClearApp.Text = "Clear"
        Me.cmdClearApp.UseVisualStyleBackColor = True
        '
        'cmdSharePointListURL
        '
        Me.cmdSharePointListURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSharePointListURL.Image = CType(resources.GetObject("cmdSharePointListURL.Image"), System.Drawing.Image)
        Me.cmdSharePointListURL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSharePointListURL.Location = New System.Drawing.Point(426, 15)
        Me.cmdSharePointListURL.Name = "cmdSharePointListURL"
        Me.cmdSharePointListURL.Size = New System.Drawing.Size(194, 27)
        Me.cmdSharePointListURL.TabIndex = 29
        Me.cmdSharePointListURL.Text = "  Specify URL"
        Me.cmdSharePointListURL.UseVisualStyleBackColor = True
        '
        'txtSharePointListURL
        '
        Me.txtSharePointListURL.BackColor = System.Drawing.Color.AliceBlue
        Me.txtSharePointListURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSharePointListURL.Location = New System.Drawing.Point(6, 18)
        Me.txtSharePointListURL.Name = "txtSharePointListURL"
        Me.txtSharePointListURL.ReadOnly = True
        Me.txtSharePointListURL.Size = New System.Drawing.Size(416, 21)
        Me.txtSharePointListURL.TabIndex = 28
        '
        'lblSelectList
        '
        Me.lblSelectList.AutoSize = True
        Me.lblSelectList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectList.Location = New System.Drawing.Point(3, 2)
        Me.lblSelectList.Name = "lblSelectList"
        Me.lblSelectList.Size = New System.Drawing.Size(130, 13)
        Me.lblSelectList.TabIndex = 27
        Me.lblSelectList.Text = "Ticket SharePoint list:"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.lblWarning)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 563)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(722, 64)
        Me.Panel2.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cmdExit)
        Me.Panel3.Controls.Add(Me.cmdSave)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(405, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(317, 64)
        Me.Panel3.TabIndex = 8
        '
        'cmdExit
        '
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(174, 12)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(132, 28)
        Me.cmdExit.TabIndex = 6
        Me.cmdExit.Text = "&Cancel"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Image = My.Resources.Resources.Save
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(5, 12)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(161, 28)
        Me.cmdSave.TabIndex = 5
        Me.cmdSave.Text = "&Save Mapping"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblWarning.Location = New System.Drawing.Point(3, 0)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(396, 64)
        Me.lblWarning.TabIndex = 7
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FPS
        '
        Me.FPS.AccessibleDescription = ""
        Me.FPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FPS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FPS.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.FPS.Location = New System.Drawing.Point(3, 128)
        Me.FPS.Name = "FPS"
        Me.FPS.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.FPS_Sheet1})
        Me.FPS.Size = New System.Drawing.Size(722, 429)
        Me.FPS.TabIndex = 3
        Me.FPS.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'FPS_Sheet1
        '
        Me.FPS_Sheet1.Reset()
        Me.FPS_Sheet1.SheetName = "Sheet1"
        '
        'ctxFields
        '
        Me.ctxFields.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MandatoryFieldsOnlyToolStripMenuItem, Me.AllFieldsToolStripMenuItem, Me.ForTheFollowingFieldsToolStripMenuItem})
        Me.ctxFields.Name = "ctxFields"
        Me.ctxFields.Size = New System.Drawing.Size(271, 70)
        '
        'MandatoryFieldsOnlyToolStripMenuItem
        '
        Me.MandatoryFieldsOnlyToolStripMenuItem.Name = "MandatoryFieldsOnlyToolStripMenuItem"
        Me.MandatoryFieldsOnlyToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.MandatoryFieldsOnlyToolStripMenuItem.Text = "For mandatory unmapped fields only"
        '
        'AllFieldsToolStripMenuItem
        '
        Me.AllFieldsToolStripMenuItem.Name = "AllFieldsToolStripMenuItem"
        Me.AllFieldsToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.AllFieldsToolStripMenuItem.Text = "For all unmapped fields"
        '
        'ForTheFollowingFieldsToolStripMenuItem
        '
        Me.ForTheFollowingFieldsToolStripMenuItem.Name = "ForTheFollowingFieldsToolStripMenuItem"
        Me.ForTheFollowingFieldsToolStripMenuItem.Size = New System.Drawing.Size(270, 22)
        Me.ForTheFollowingFieldsToolStripMenuItem.Text = "For the following fields..."
        '
        'fCommonMappings
        '
        Me.AcceptButton = Me.cmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(728, 630)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fCommonMappings"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Fields Mapping - Outlook Mail to SharePoint List"
        Me.TopMost = True
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.FPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPS_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxFields.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdClearApp As System.Windows.Forms.Button
    Friend WithEvents cmdSharePointListURL As System.Windows.Forms.Button
    Friend WithEvents txtSharePointListURL As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectList As System.Windows.Forms.Label
    Friend WithEvents lblMapFields As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents txtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblPrefixCode As System.Windows.Forms.Label
    Friend WithEvents lbl5orLess As System.Windows.Forms.Label
    Friend WithEvents lblOptional As System.Windows.Forms.Label
    Friend WithEvents lblRequiredFields As System.Windows.Forms.Label
    Friend WithEvents lblCustomFields As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents FPS As FarPoint.Win.Spread.FpSpread
    Friend WithEvents FPS_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents cmdAutoCreateSPFields As System.Windows.Forms.Button
    Friend WithEvents ctxFields As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MandatoryFieldsOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllFieldsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ForTheFollowingFieldsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
