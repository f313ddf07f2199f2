<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomParentChildFields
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomParentChildFields))
        Me.tb = New System.Windows.Forms.ToolStrip
        Me.cmdSave = New System.Windows.Forms.ToolStripButton
        Me.sep2 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdExit = New System.Windows.Forms.ToolStripButton
        Me.tlpLinkedLists = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cbPopulateParentData = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbChildList = New System.Windows.Forms.TextBox
        Me.fpsChild = New FarPoint.Win.Spread.FpSpread
        Me.fpsChild_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cbRenameParent = New System.Windows.Forms.Button
        Me.cbDeleteParent = New System.Windows.Forms.Button
        Me.cboParent = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.fpsParent = New FarPoint.Win.Spread.FpSpread
        Me.fpsParent_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.tb.SuspendLayout()
        Me.tlpLinkedLists.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.fpsChild, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fpsChild_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.fpsParent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fpsParent_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tb
        '
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdSave, Me.sep2, Me.cmdExit})
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(855, 38)
        Me.tb.TabIndex = 0
        Me.tb.Text = "ToolStrip1"
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(47, 35)
        Me.cmdSave.Text = "  &Save  "
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'sep2
        '
        Me.sep2.Name = "sep2"
        Me.sep2.Size = New System.Drawing.Size(6, 38)
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(47, 35)
        Me.cmdExit.Text = "   E&xit   "
        Me.cmdExit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tlpLinkedLists
        '
        Me.tlpLinkedLists.ColumnCount = 2
        Me.tlpLinkedLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 250.0!))
        Me.tlpLinkedLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLinkedLists.Controls.Add(Me.TableLayoutPanel1, 1, 0)
        Me.tlpLinkedLists.Controls.Add(Me.Panel2, 0, 0)
        Me.tlpLinkedLists.Controls.Add(Me.fpsParent, 0, 1)
        Me.tlpLinkedLists.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLinkedLists.Location = New System.Drawing.Point(0, 38)
        Me.tlpLinkedLists.Name = "tlpLinkedLists"
        Me.tlpLinkedLists.RowCount = 2
        Me.tlpLinkedLists.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpLinkedLists.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLinkedLists.Size = New System.Drawing.Size(855, 546)
        Me.tlpLinkedLists.TabIndex = 1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.fpsChild, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(253, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.tlpLinkedLists.SetRowSpan(Me.TableLayoutPanel1, 2)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(599, 540)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cbPopulateParentData)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.tbChildList)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(593, 44)
        Me.Panel3.TabIndex = 0
        '
        'cbPopulateParentData
        '
        Me.cbPopulateParentData.Location = New System.Drawing.Point(246, 20)
        Me.cbPopulateParentData.Name = "cbPopulateParentData"
        Me.cbPopulateParentData.Size = New System.Drawing.Size(153, 23)
        Me.cbPopulateParentData.TabIndex = 2
        Me.cbPopulateParentData.Text = "Populate Parent drop down"
        Me.cbPopulateParentData.UseVisualStyleBackColor = True
        Me.cbPopulateParentData.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(396, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Child List Name"
        '
        'tbChildList
        '
        Me.tbChildList.Location = New System.Drawing.Point(3, 22)
        Me.tbChildList.Name = "tbChildList"
        Me.tbChildList.Size = New System.Drawing.Size(237, 20)
        Me.tbChildList.TabIndex = 1
        '
        'fpsChild
        '
        Me.fpsChild.AccessibleDescription = ""
        Me.fpsChild.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fpsChild.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fpsChild.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fpsChild.Location = New System.Drawing.Point(3, 53)
        Me.fpsChild.Name = "fpsChild"
        Me.fpsChild.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fpsChild_Sheet1})
        Me.fpsChild.Size = New System.Drawing.Size(593, 484)
        Me.fpsChild.TabIndex = 1
        Me.fpsChild.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'fpsChild_Sheet1
        '
        Me.fpsChild_Sheet1.Reset()
        Me.fpsChild_Sheet1.SheetName = "Sheet1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cbRenameParent)
        Me.Panel2.Controls.Add(Me.cbDeleteParent)
        Me.Panel2.Controls.Add(Me.cboParent)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(244, 74)
        Me.Panel2.TabIndex = 0
        '
        'cbRenameParent
        '
        Me.cbRenameParent.Location = New System.Drawing.Point(3, 47)
        Me.cbRenameParent.Name = "cbRenameParent"
        Me.cbRenameParent.Size = New System.Drawing.Size(106, 23)
        Me.cbRenameParent.TabIndex = 2
        Me.cbRenameParent.Text = "Rename List"
        Me.cbRenameParent.UseVisualStyleBackColor = True
        '
        'cbDeleteParent
        '
        Me.cbDeleteParent.Location = New System.Drawing.Point(115, 47)
        Me.cbDeleteParent.Name = "cbDeleteParent"
        Me.cbDeleteParent.Size = New System.Drawing.Size(128, 23)
        Me.cbDeleteParent.TabIndex = 3
        Me.cbDeleteParent.Text = "Delete List"
        Me.cbDeleteParent.UseVisualStyleBackColor = True
        '
        'cboParent
        '
        Me.cboParent.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboParent.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboParent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParent.DropDownWidth = 240
        Me.cboParent.FormattingEnabled = True
        Me.cboParent.Location = New System.Drawing.Point(3, 20)
        Me.cboParent.MaxDropDownItems = 20
        Me.cboParent.Name = "cboParent"
        Me.cboParent.Size = New System.Drawing.Size(240, 21)
        Me.cboParent.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(241, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select a Parent List"
        '
        'fpsParent
        '
        Me.fpsParent.AccessibleDescription = ""
        Me.fpsParent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.fpsParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fpsParent.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.fpsParent.Location = New System.Drawing.Point(3, 83)
        Me.fpsParent.Name = "fpsParent"
        Me.fpsParent.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fpsParent_Sheet1})
        Me.fpsParent.Size = New System.Drawing.Size(244, 460)
        Me.fpsParent.TabIndex = 1
        Me.fpsParent.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'fpsParent_Sheet1
        '
        Me.fpsParent_Sheet1.Reset()
        Me.fpsParent_Sheet1.SheetName = "Sheet1"
        '
        'frmCustomParentChildFields
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(855, 584)
        Me.Controls.Add(Me.tlpLinkedLists)
        Me.Controls.Add(Me.tb)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCustomParentChildFields"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Parent Child Custom Fields"
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        Me.tlpLinkedLists.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.fpsChild, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fpsChild_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.fpsParent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fpsParent_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlpLinkedLists As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents tbChildList As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cbRenameParent As System.Windows.Forms.Button
    Friend WithEvents cbDeleteParent As System.Windows.Forms.Button
    Friend WithEvents cboParent As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents fpsParent As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fpsParent_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents fpsChild As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fpsChild_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cbPopulateParentData As System.Windows.Forms.Button
End Class
