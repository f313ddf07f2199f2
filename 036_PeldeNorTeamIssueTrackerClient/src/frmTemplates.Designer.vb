<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTemplates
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTemplates))
        Me.MainLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolBar = New System.Windows.Forms.ToolStrip()
        Me.cmdSave = New System.Windows.Forms.ToolStripButton()
        Me.SeparatorAfterSave = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdExit = New System.Windows.Forms.ToolStripButton()
        Me.cmdReset = New System.Windows.Forms.ToolStripButton()
        Me.tlpParent = New System.Windows.Forms.TableLayoutPanel()
        Me.HTMLEditor = New AMTWebEditNET.HTMLEditor()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.lblTags = New System.Windows.Forms.Label()
        Me.cmbTemplate = New System.Windows.Forms.ComboBox()
        Me.lblSelectTemplate = New System.Windows.Forms.Label()
        Me.fpsTags = New FarPoint.Win.Spread.FpSpread()
        Me.fpsTags_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.MainLayoutPanel.SuspendLayout()
        Me.ToolBar.SuspendLayout()
        Me.tlpParent.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.panel1.SuspendLayout()
        CType(Me.fpsTags, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fpsTags_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainLayoutPanel
        '
        Me.MainLayoutPanel.ColumnCount = 1
        Me.MainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayoutPanel.Controls.Add(Me.ToolBar, 0, 0)
        Me.MainLayoutPanel.Controls.Add(Me.tlpParent, 0, 1)
        Me.MainLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainLayoutPanel.Name = "MainLayoutPanel"
        Me.MainLayoutPanel.RowCount = 2
        Me.MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.MainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MainLayoutPanel.Size = New System.Drawing.Size(908, 463)
        Me.MainLayoutPanel.TabIndex = 1
        '
        'ToolBar
        '
        Me.ToolBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdSave, Me.SeparatorAfterSave, Me.cmdExit, Me.cmdReset})
        Me.ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar.Name = "ToolBar"
        Me.ToolBar.Size = New System.Drawing.Size(908, 40)
        Me.ToolBar.TabIndex = 1
        Me.ToolBar.Text = "ToolStrip1"
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(47, 37)
        Me.cmdSave.Text = "  &Save  "
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'SeparatorAfterSave
        '
        Me.SeparatorAfterSave.Name = "SeparatorAfterSave"
        Me.SeparatorAfterSave.Size = New System.Drawing.Size(6, 40)
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(47, 37)
        Me.cmdExit.Text = "   E&xit   "
        Me.cmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'cmdReset
        '
        Me.cmdReset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdReset.Image = CType(resources.GetObject("cmdReset.Image"), System.Drawing.Image)
        Me.cmdReset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(98, 37)
        Me.cmdReset.Text = "Reset to Original"
        '
        'tlpParent
        '
        Me.tlpParent.ColumnCount = 2
        Me.tlpParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 275.0!))
        Me.tlpParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpParent.Controls.Add(Me.HTMLEditor, 1, 0)
        Me.tlpParent.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.tlpParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpParent.Location = New System.Drawing.Point(3, 43)
        Me.tlpParent.Name = "tlpParent"
        Me.tlpParent.RowCount = 1
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpParent.Size = New System.Drawing.Size(902, 417)
        Me.tlpParent.TabIndex = 2
        '
        'HTMLEditor
        '
        Me.HTMLEditor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HTMLEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HTMLEditor.HTML = resources.GetString("HTMLEditor.HTML")
        Me.HTMLEditor.Location = New System.Drawing.Point(278, 3)
        Me.HTMLEditor.Name = "HTMLEditor"
        Me.HTMLEditor.Size = New System.Drawing.Size(621, 411)
        Me.HTMLEditor.TabIndex = 3
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.panel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.fpsTags, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(269, 411)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.lblTags)
        Me.panel1.Controls.Add(Me.cmbTemplate)
        Me.panel1.Controls.Add(Me.lblSelectTemplate)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel1.Location = New System.Drawing.Point(3, 3)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(263, 74)
        Me.panel1.TabIndex = 0
        '
        'lblTags
        '
        Me.lblTags.Location = New System.Drawing.Point(0, 39)
        Me.lblTags.Name = "lblTags"
        Me.lblTags.Size = New System.Drawing.Size(260, 35)
        Me.lblTags.TabIndex = 2
        Me.lblTags.Text = "Available variables (Press 'Ctrl + C' to copy)"
        Me.lblTags.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'cmbTemplate
        '
        Me.cmbTemplate.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbTemplate.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplate.DropDownWidth = 260
        Me.cmbTemplate.FormattingEnabled = True
        Me.cmbTemplate.ItemHeight = 13
        Me.cmbTemplate.Location = New System.Drawing.Point(0, 15)
        Me.cmbTemplate.Name = "cmbTemplate"
        Me.cmbTemplate.Size = New System.Drawing.Size(260, 21)
        Me.cmbTemplate.TabIndex = 1
        '
        'lblSelectTemplate
        '
        Me.lblSelectTemplate.AutoSize = True
        Me.lblSelectTemplate.Location = New System.Drawing.Point(-3, -1)
        Me.lblSelectTemplate.Name = "lblSelectTemplate"
        Me.lblSelectTemplate.Size = New System.Drawing.Size(153, 13)
        Me.lblSelectTemplate.TabIndex = 0
        Me.lblSelectTemplate.Text = "Select a template to customize"
        '
        'fpsTags
        '
        Me.fpsTags.AccessibleDescription = ""
        Me.fpsTags.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fpsTags.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fpsTags.Location = New System.Drawing.Point(3, 83)
        Me.fpsTags.Name = "fpsTags"
        Me.fpsTags.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fpsTags_Sheet1})
        Me.fpsTags.Size = New System.Drawing.Size(263, 325)
        Me.fpsTags.TabIndex = 1
        Me.fpsTags.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'fpsTags_Sheet1
        '
        Me.fpsTags_Sheet1.Reset()
        Me.fpsTags_Sheet1.SheetName = "Sheet1"
        '
        'frmTemplates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 463)
        Me.Controls.Add(Me.MainLayoutPanel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmTemplates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Team Settings"
        Me.TopMost = True
        Me.MainLayoutPanel.ResumeLayout(False)
        Me.MainLayoutPanel.PerformLayout()
        Me.ToolBar.ResumeLayout(False)
        Me.ToolBar.PerformLayout()
        Me.tlpParent.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.panel1.ResumeLayout(False)
        Me.panel1.PerformLayout()
        CType(Me.fpsTags, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fpsTags_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents SeparatorAfterSave As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlpParent As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmbTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelectTemplate As System.Windows.Forms.Label
    Friend WithEvents lblTags As System.Windows.Forms.Label
    Friend WithEvents HTMLEditor As AMTWebEditNET.HTMLEditor
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents fpsTags As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fpsTags_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cmdReset As System.Windows.Forms.ToolStripButton
End Class
