<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTemplates
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTemplates))
        Me.tlp1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdSave = New System.Windows.Forms.ToolStripButton()
        Me.sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdExit = New System.Windows.Forms.ToolStripButton()
        Me.tlpParent = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.lblTemplateSubject = New System.Windows.Forms.Label()
        Me.HTMLEditor = New AMTWebEditNET.HTMLEditor()
        Me.lvTemplates = New System.Windows.Forms.ListView()
        Me.colTemplates = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilTemplates = New System.Windows.Forms.ImageList(Me.components)
        Me.fpsTags = New FarPoint.Win.Spread.FpSpread()
        Me.fpsTags_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblTags = New System.Windows.Forms.Label()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.tlp1.SuspendLayout()
        Me.tb.SuspendLayout()
        Me.tlpParent.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.fpsTags, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fpsTags_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlp1
        '
        Me.tlp1.ColumnCount = 1
        Me.tlp1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp1.Controls.Add(Me.tb, 0, 0)
        Me.tlp1.Controls.Add(Me.tlpParent, 0, 1)
        Me.tlp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlp1.Location = New System.Drawing.Point(0, 0)
        Me.tlp1.Name = "tlp1"
        Me.tlp1.RowCount = 2
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp1.Size = New System.Drawing.Size(1148, 654)
        Me.tlp1.TabIndex = 1
        '
        'tb
        '
        Me.tb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdSave, Me.sep2, Me.cmdExit})
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(1148, 40)
        Me.tb.TabIndex = 1
        Me.tb.Text = "ToolStrip1"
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
        'sep2
        '
        Me.sep2.Name = "sep2"
        Me.sep2.Size = New System.Drawing.Size(6, 40)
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
        'tlpParent
        '
        Me.tlpParent.ColumnCount = 3
        Me.tlpParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.tlpParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 240.0!))
        Me.tlpParent.Controls.Add(Me.Panel2, 1, 0)
        Me.tlpParent.Controls.Add(Me.HTMLEditor, 1, 1)
        Me.tlpParent.Controls.Add(Me.lvTemplates, 0, 0)
        Me.tlpParent.Controls.Add(Me.fpsTags, 2, 1)
        Me.tlpParent.Controls.Add(Me.Panel4, 2, 0)
        Me.tlpParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpParent.Location = New System.Drawing.Point(3, 43)
        Me.tlpParent.Name = "tlpParent"
        Me.tlpParent.RowCount = 2
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpParent.Size = New System.Drawing.Size(1142, 608)
        Me.tlpParent.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txtSubject)
        Me.Panel2.Controls.Add(Me.lblTemplateSubject)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(303, 3)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(596, 57)
        Me.Panel2.TabIndex = 2
        '
        'txtSubject
        '
        Me.txtSubject.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtSubject.Location = New System.Drawing.Point(0, 36)
        Me.txtSubject.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(596, 21)
        Me.txtSubject.TabIndex = 2
        '
        'lblTemplateSubject
        '
        Me.lblTemplateSubject.AutoSize = True
        Me.lblTemplateSubject.Location = New System.Drawing.Point(0, 20)
        Me.lblTemplateSubject.Name = "lblTemplateSubject"
        Me.lblTemplateSubject.Size = New System.Drawing.Size(163, 13)
        Me.lblTemplateSubject.TabIndex = 1
        Me.lblTemplateSubject.Text = "Subject of the selected template"
        '
        'HTMLEditor
        '
        Me.HTMLEditor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HTMLEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HTMLEditor.HTML = resources.GetString("HTMLEditor.HTML")
        Me.HTMLEditor.Location = New System.Drawing.Point(303, 63)
        Me.HTMLEditor.Name = "HTMLEditor"
        Me.HTMLEditor.Size = New System.Drawing.Size(596, 542)
        Me.HTMLEditor.TabIndex = 3
        '
        'lvTemplates
        '
        Me.lvTemplates.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvTemplates.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTemplates})
        Me.lvTemplates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvTemplates.FullRowSelect = True
        Me.lvTemplates.Location = New System.Drawing.Point(3, 3)
        Me.lvTemplates.MultiSelect = False
        Me.lvTemplates.Name = "lvTemplates"
        Me.tlpParent.SetRowSpan(Me.lvTemplates, 2)
        Me.lvTemplates.Size = New System.Drawing.Size(294, 602)
        Me.lvTemplates.SmallImageList = Me.ilTemplates
        Me.lvTemplates.TabIndex = 2
        Me.lvTemplates.UseCompatibleStateImageBehavior = False
        Me.lvTemplates.View = System.Windows.Forms.View.Details
        '
        'colTemplates
        '
        Me.colTemplates.Text = "Choose a Template to customize"
        Me.colTemplates.Width = 263
        '
        'ilTemplates
        '
        Me.ilTemplates.ImageStream = CType(resources.GetObject("ilTemplates.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilTemplates.TransparentColor = System.Drawing.Color.Transparent
        Me.ilTemplates.Images.SetKeyName(0, "template")
        '
        'fpsTags
        '
        Me.fpsTags.AccessibleDescription = ""
        Me.fpsTags.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fpsTags.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fpsTags.HorizontalScrollBarPolicy = CType(0, FarPoint.Win.Spread.ScrollBarPolicy)
        Me.fpsTags.Location = New System.Drawing.Point(905, 63)
        Me.fpsTags.Name = "fpsTags"
        Me.fpsTags.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fpsTags_Sheet1})
        Me.fpsTags.Size = New System.Drawing.Size(234, 542)
        Me.fpsTags.TabIndex = 4
        Me.fpsTags.VerticalScrollBarPolicy = CType(0, FarPoint.Win.Spread.ScrollBarPolicy)
        '
        'fpsTags_Sheet1
        '
        Me.fpsTags_Sheet1.Reset()
        Me.fpsTags_Sheet1.SheetName = "Sheet1"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.lblTags)
        Me.Panel4.Controls.Add(Me.cmdReset)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(905, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(234, 54)
        Me.Panel4.TabIndex = 9
        '
        'lblTags
        '
        Me.lblTags.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblTags.Location = New System.Drawing.Point(0, 27)
        Me.lblTags.Name = "lblTags"
        Me.lblTags.Size = New System.Drawing.Size(234, 27)
        Me.lblTags.TabIndex = 2
        Me.lblTags.Text = "Available variables (Press 'Ctrl + C' to copy)"
        Me.lblTags.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'cmdReset
        '
        Me.cmdReset.Location = New System.Drawing.Point(3, 0)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(231, 24)
        Me.cmdReset.TabIndex = 3
        Me.cmdReset.Text = "Reset to Original"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'frmTemplates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1148, 654)
        Me.Controls.Add(Me.tlp1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmTemplates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Team Settings"
        Me.tlp1.ResumeLayout(False)
        Me.tlp1.PerformLayout()
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        Me.tlpParent.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.fpsTags, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fpsTags_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlp1 As TableLayoutPanel
    Friend WithEvents tb As ToolStrip
    Friend WithEvents cmdSave As ToolStripButton
    Friend WithEvents sep2 As ToolStripSeparator
    Friend WithEvents cmdExit As ToolStripButton
    Friend WithEvents tlpParent As TableLayoutPanel
    Friend WithEvents lblTags As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents txtSubject As TextBox
    Friend WithEvents lblTemplateSubject As Label
    Friend WithEvents HTMLEditor As AMTWebEditNET.HTMLEditor
    Friend WithEvents fpsTags As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fpsTags_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cmdReset As Button
    Friend WithEvents lvTemplates As ListView
    Friend WithEvents colTemplates As ColumnHeader
    Friend WithEvents ilTemplates As ImageList
    Friend WithEvents Panel4 As Panel
End Class
